' Stores and reads vouchers in CONCOMPRAS in two shapes. Single-IVA vouchers keep their IVA code,
' rate and three accounts on the header row. Multi-IVA vouchers leave CODIVA NULL and keep their
' IVA lines in MAGICIVA and their account lines in CONCOMPRASDETALLE. Multi-IVA inserts, updates
' and deletes run the header and both detail tables in one named transaction. The private helpers
' work on the caller's command and report failure as False, so the caller rolls back. Every method
' reuses the instance fields for connection, command, SQL text and reader, so one call inherits
' what an earlier one left. Numbers reach the SQL text only through LiteralNumerico, and free text
' only through parameters.
Imports Funcion
Imports BD
Imports Funcion.Cadenas
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization

Public Class LibroComprasMultiCuentas
    ''' <summary>
    ''' Supplies connections: each Abrir call yields the connection a method then runs its commands
    ''' on. NuevaCompra and Descripcion_Tabla replace this instance with a new one.
    ''' EliminarMIvaCuentas and ModificarMIvaMCuentas declare a local one instead.
    ''' </summary>
    Dim ser As New BD.ABD
    Dim sentFuncion As New Funcion.Funcion
    Dim SentFuncion2 As New Funcion.Cadenas
    Dim sql As String
    Dim cmd As SqlCommand
    Dim ds As DataSet
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim dt As DataTable
    Dim cnn As SqlConnection
    ''' <summary>
    ''' Holds the transaction of the multi-IVA write in progress. Each method names its transaction,
    ''' and its Rollback calls pass that same name back.
    ''' </summary>
    Dim myTrans As SqlTransaction

    Private codCentroCosto As Int64
    ''' <summary>
    ''' CodCompras and NumCompras hold the key and the per-period number of the last voucher written
    ''' by Insertar or InsertarMIvaCuentas. Both methods return them as a two-element string array,
    ''' or "-1" in each slot on failure.
    ''' </summary>
    Private CodCompras As Long
    Private NumCompras As Long
    Dim formato As New CultureInfo("es-PY", True)

    ''' <summary>
    ''' Writes one single-IVA header row and returns {CODCONCOMPRA, NUMCOMPRA} as strings, or
    ''' {"-1","-1"} when the INSERT or any numeric check fails. The String codes and amounts must be
    ''' invariant-culture numbers or NULL, because LiteralNumerico puts them into the text: "1234.5"
    ''' passes, while "1.234,5" throws and ends in the -1 result. No transaction is used, and no
    ''' MAGICIVA or CONCOMPRASDETALLE rows are written.
    ''' </summary>
    Public Function Insertar(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codComprobante As String,
                             ByVal codSucursal As String, ByVal codMoneda As String, ByVal codProveedor As String,
                             ByVal cuentaH As String, ByVal ComentarioH As String, ByVal cuentaD As String,
                             ByVal ComentarioD As String, ByVal cuentaI As String, ByVal numComprobante As String,
                             ByVal fecComprobante As String, ByVal tipoIva As String, ByVal importeExenta As String,
                             ByVal importeRetencion As String, ByVal importeGrabada As String, ByVal importeIva As String,
                             ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal importeBaseImpo As String,
                             ByVal codCentro As Int64, ByVal codIva As Long, ByVal porcentajeIva As String, ByVal coheficienteIva As String, ByVal Accion As Int32, ByVal Codigo_de_Tipo_de_Gasto As Int64) As String()
        Dim resultado(1) As String
        cnn = New SqlConnection
        cnn = ser.Abrir
        ' The key comes from sentFuncion.MaximoMas1 on a connection that is closed again straight
        ' away, so the key is fixed before the INSERT text is built.
        CodCompras = sentFuncion.MaximoMas1("CODCONCOMPRA", "CONCOMPRAS", cnn)
        cnn.Close()
        ' NuevaCompra must run here, after the Close. It opens a fresh connection into the shared
        ' cnn and leaves it open, and the INSERT below runs on that connection. Calling it before
        ' the Close would have its connection shut by that line.
        NumCompras = NuevaCompra(codEmpresa)
        Try
            sql = ""
            ' FECGRA is set by the server with GETDATE(). codUsuario, codEmpresa, codCentro,
            ' codIva, Accion and the expense-type code are typed integers and go in directly. The
            ' String codes and amounts go through LiteralNumerico. The two comments, the voucher
            ' number and the date travel as parameters.
            sql = "INSERT INTO CONCOMPRAS(" &
                  "CODCONCOMPRA, " &
                  "NUMCOMPRA, " &
                  " CODUSUARIO, " &
                  "CODEMPRESA, " &
                  "CODCOMPROBANTE, " &
                  "CODSUCURSAL, " &
                  "CODMONEDA, " &
                  "CODPROVEEDOR, " &
                  "CUENTAH, " &
                  "COMENTARIOH, " &
                  "CUENTAD, " &
                  "COMENTARIOD, " &
                  "CUENTAI, " &
                  "NUMCOMPROBANTE, " &
                  "FECCOMPROBANTE, " &
                  "TIPOIVA, " &
                  "IMPORTEEXENTA, " &
                  "IMPORTERETENCION, " &
                  "IMPORTEGRABADA, " &
                  "IMPORTEIVA, " &
                  "COTIZACION1, " &
                  "COTIZACION2, " &
                  "FECGRA, " &
                  "IMPORTEBASEIMPO, " &
                  "CODCENTRO, " &
                  "CODIVA, " &
                  "PORCENTAJEIVA, " &
                  "COHEFICIENTE, " &
                  "ACCION, " &
                  "CODTIPOGASTODET" &
                  ") " &
                  "VALUES(" & CodCompras & ", " & NumCompras & "," & codUsuario & ", " & codEmpresa & ", " & LiteralNumerico(codComprobante) & ", " & LiteralNumerico(codSucursal) & ", " _
                  & LiteralNumerico(codMoneda) & ", " & LiteralNumerico(codProveedor) & ", " & LiteralNumerico(cuentaH) & ", @ComentarioH, " & LiteralNumerico(cuentaD) & ",@ComentarioD, " & LiteralNumerico(cuentaI) _
                  & ", @NumComprobante, @FecComprobante, " & LiteralNumerico(tipoIva) & ", " & LiteralNumerico(importeExenta) & ", " & LiteralNumerico(importeRetencion) & ", " & LiteralNumerico(importeGrabada) & ", " _
                  & LiteralNumerico(importeIva) & ", " & LiteralNumerico(Cotizacion1) & ", " & LiteralNumerico(Cotizacion2) & " , " & "GETDATE(), " & LiteralNumerico(importeBaseImpo) & ", " _
                  & codCentro & ", " & codIva & ",  " & LiteralNumerico(porcentajeIva) & ", " & LiteralNumerico(coheficienteIva) & ", " & Accion & ", " & Codigo_de_Tipo_de_Gasto & ")"
            cmd = New SqlCommand(sql, cnn)
            ' A Nothing comment, number or date is sent as an empty string. A parameter whose
            ' value is Nothing is not sent at all, and the command would then fail for the missing
            ' parameter.
            cmd.Parameters.AddWithValue("@ComentarioH", If(ComentarioH, ""))
            cmd.Parameters.AddWithValue("@ComentarioD", If(ComentarioD, ""))
            cmd.Parameters.AddWithValue("@NumComprobante", If(numComprobante, ""))
            cmd.Parameters.AddWithValue("@FecComprobante", If(fecComprobante, ""))
            cmd.ExecuteNonQuery()
        Catch
            ' Both slots become "-1" because the array is String. The bare Catch covers
            ' LiteralNumerico's ArgumentException as well as SQL errors, and Finally still closes
            ' cnn before the return.
            resultado(0) = -1
            resultado(1) = -1
            Return resultado
        Finally
            cnn.Close()
        End Try
        resultado(0) = CodCompras
        resultado(1) = NumCompras
        Return resultado
    End Function
    ''' <summary>
    ''' Returns the next voucher number for a company within the period stored in conparametro: the
    ''' largest NUMCOMPRA among that company's vouchers dated between inicio and fin, plus one. With
    ''' numbers up to 57 in the period it returns 58. With none, or with no conparametro row (the
    ''' BETWEEN then matches nothing), ISNULL yields 0 and it returns 1. Numbering therefore
    ''' restarts with each period. The connection it opens stays open in cnn for the caller.
    ''' </summary>
    Public Function NuevaCompra(ByVal codigo_empresa As Long) As Long
        Dim nuevo As Long = 1
        ser = New BD.ABD
        cnn = ser.Abrir
        ' The CAST to numeric(25) makes MAX compare numerically whatever the column's type, so 10
        ' ranks above 9. The company code is a Long, so only digits reach the text.
        sql = " declare @Inicio char(30), @Fin char(20), @Emp numeric(9) " &
              " set @emp    = " & codigo_empresa & " " &
              " set @Inicio = (select pa.inicio from conparametro pa where codempresa = @emp) " &
              " set @Fin    = (select pa.fin from conparametro pa where codempresa = @emp)   " &
              " SELECT isnull(MAX(CAST (numcompra AS numeric(25))),0) AS maximo FROM CONCOMPRAS WHERE CODEMPRESA = @emp and FECCOMPROBANTE between @inicio and @fin"
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                ' The numeric maximum comes back as Decimal. Adding 1 and assigning the sum to the
                ' Long gives the result, e.g. 57 becomes 58.
                nuevo = dr.Item("maximo") + 1
                Return nuevo
            Catch
                ' If the read or the conversion fails, the initial value 1 is returned, the same
                ' as for an empty period. The reader is closed here, but cnn stays open.
                Return nuevo
            Finally
                dr.Close()
            End Try
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Rewrites every editable column of one single-IVA header found by CodCompras. It returns True
    ''' whenever the UPDATE ran without error, including when no row matched. CODEMPRESA and
    ''' NUMCOMPRA keep their values, FECGRA is reset to the server time, and the voucher number
    ''' comes from Numero_De_Comprobante. A non-numeric String code or amount makes LiteralNumerico
    ''' throw inside the Try, so the result is False and nothing is written.
    ''' </summary>
    Public Function Modificar(ByVal CodCompras As Long, ByVal codUsuario As Long, ByVal codSucursal As String,
                              ByVal codMoneda As String, ByVal cuentaH As String,
                              ByVal ComentarioH As String, ByVal cuentaD As String, ByVal ComentarioD As String,
                              ByVal cuentaI As String, ByVal fecComprobante As String, ByVal tipoIva As String,
                              ByVal importeExenta As String, ByVal importeRetencion As String, ByVal importeGrabada As String,
                              ByVal importeIva As String, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String,
                              ByVal importeBaseImpo As String, ByVal centroCosto As Int64, ByVal codIva As Long, ByVal porcentajeIva As String, ByVal coheficienteIva As String, ByVal Accion As Int32, ByVal Codigo_de_Tipo_de_Gasto As Int64, ByVal Codigo_de_Comprobante As Int64, ByVal Codigo_de_Proveedor As Int64, ByVal Numero_De_Comprobante As String) As Boolean
        cnn = New SqlConnection
        cnn = ser.Abrir
        Try
            sql = ""
            sql = "UPDATE CONCOMPRAS SET " &
                  "CODCOMPROBANTE= " & Codigo_de_Comprobante & ", " &
                  "CODUSUARIO = " & codUsuario & ", " &
                  "CODSUCURSAL = " & LiteralNumerico(codSucursal) & ", " &
                  "CODIVA = " & codIva & ", " &
                  "CODMONEDA = " & LiteralNumerico(codMoneda) & ", " &
                  "CODCENTRO = " & centroCosto & ",  " &
                  "CODPROVEEDOR = " & Codigo_de_Proveedor & ", " &
                  "CUENTAH = " & LiteralNumerico(cuentaH) & ", " &
                  "COMENTARIOH = @ComentarioH, " &
                  "CUENTAD = " & LiteralNumerico(cuentaD) & ", " &
                  "COMENTARIOD = @ComentarioD, " &
                  "CUENTAI = " & LiteralNumerico(cuentaI) & ", " &
                  "NUMCOMPROBANTE = @NumComprobante, " &
                  "FECCOMPROBANTE = @FecComprobante, " &
                  " TIPOIVA = " & LiteralNumerico(tipoIva) & ", " &
                  "IMPORTEEXENTA = " & LiteralNumerico(importeExenta) & ", " &
                  "IMPORTERETENCION = " & LiteralNumerico(importeRetencion) & ", " &
                  "IMPORTEGRABADA = " & LiteralNumerico(importeGrabada) & ", " &
                  " IMPORTEIVA = " & LiteralNumerico(importeIva) & ", " &
                  "COTIZACION1 = " & LiteralNumerico(Cotizacion1) & ", " &
                  "COTIZACION2 = " & LiteralNumerico(Cotizacion2) & ", " &
                  "FECGRA = " & "GETDATE(), " &
                  " IMPORTEBASEIMPO = " & LiteralNumerico(importeBaseImpo) & ", " &
                  "PORCENTAJEIVA = " & LiteralNumerico(porcentajeIva) & ", " &
                  "COHEFICIENTE = " & LiteralNumerico(coheficienteIva) & ", " &
                  "ACCION = " & Accion & ", " &
                  "CODTIPOGASTODET = " & Codigo_de_Tipo_de_Gasto & " " &
                  " WHERE CODCONCOMPRA = " & CodCompras & ""

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@ComentarioH", If(ComentarioH, ""))
            cmd.Parameters.AddWithValue("@ComentarioD", If(ComentarioD, ""))
            cmd.Parameters.AddWithValue("@NumComprobante", If(Numero_De_Comprobante, ""))
            cmd.Parameters.AddWithValue("@FecComprobante", If(fecComprobante, ""))
            cmd.ExecuteNonQuery()
        Catch
            Return False
        Finally
            cnn.Close()
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Deletes only the CONCOMPRAS header with the given key and leaves any MAGICIVA or
    ''' CONCOMPRASDETALLE rows in place; EliminarMIvaCuentas removes all three. A key that is not a
    ''' number makes LiteralNumerico throw, giving False. True means the statement ran, not that a
    ''' row existed.
    ''' </summary>
    Public Function Eliminar(ByVal valor_de_la_clave_primaria As String) As Boolean
        cnn = ser.Abrir
        sql = ""
        Try
            sql = "DELETE FROM CONCOMPRAS WHERE CODCONCOMPRA = " & LiteralNumerico(valor_de_la_clave_primaria) & ""
            cmd = New SqlCommand(sql, cnn)
            cmd.ExecuteNonQuery()
        Catch
            Return False
        Finally
            cnn.Close()
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Lists the keys of a company's single-IVA vouchers (CODIVA set) dated within the period, in
    ''' the DataSet's only table. The period bounds are strings cast to DATETIME by the server, so
    ''' their format must be one the server's date settings accept.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo_empresa As Long, ByVal Periodo_Inicio As String, ByVal Periodo_Fin As String) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT CODCONCOMPRA FROM CONCOMPRAS WHERE " &
              " CODEMPRESA = " & codigo_empresa &
              " AND CODIVA IS NOT NULL " &
              " AND FECCOMPROBANTE BETWEEN " &
              "CAST(@PeriodoInicio AS DATETIME) AND " &
              "CAST(@PeriodoFin AS DATETIME)"
        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@PeriodoInicio", If(Periodo_Inicio, ""))
        da.SelectCommand.Parameters.AddWithValue("@PeriodoFin", If(Periodo_Fin, ""))
        ds = New DataSet()
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Returns the full description of one single-IVA voucher of the company as a single row.
    ''' Currency, voucher type, supplier, cost centre and IVA code are matched by inner joins in the
    ''' WHERE clause. A voucher missing any of these, including one with CODIVA NULL, therefore
    ''' yields an empty table; DsRecorrerDescripcionMIvaMCuenta serves those vouchers. Account
    ''' numbers, account descriptions and the expense type come from correlated subqueries and are
    ''' NULL when nothing matches.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        ' TOTALCOMPROBANTE adds the exempt amount, the taxable base and the IVA: 100 + 1000 + 100
        ' gives 1200, and a NULL in any of the three makes the total NULL. NOMBRE is built as
        ' "APELLIDO, NOMBRE" from the trimmed supplier columns.
        sql = "SELECT C.CODCONCOMPRA, C.NUMCOMPRA, " &
              " C.CODSUCURSAL, " &
              "C.FECCOMPROBANTE, " &
              "ISNULL(C.TIPOIVA,0) AS TIPOIVA, " &
              "ISNULL(C.CODIVA,0) AS CODIVA, " &
              "C.IMPORTEEXENTA, " &
              "C.IMPORTERETENCION, " &
              "C.IMPORTEGRABADA, " &
              "C.IMPORTEIVA, " &
              "C.IMPORTEBASEIMPO, " &
              "C.IMPORTEBASEIMPO, " &
              "C.COTIZACION1, " &
              "C.COTIZACION2, " &
              "C.CODMONEDA, " &
              "RTRIM(M.NUMMONEDA) AS NUMMONEDA, " &
              "RTRIM(M.DESMONEDA) AS DESMONEDA," &
              "C.CODCOMPROBANTE, " &
              "RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " &
              "RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " &
              "RTRIM(C.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " &
              "C.CODPROVEEDOR, " &
              "RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " &
              "RTRIM(P.RUC) AS RUC, " &
              "RTRIM(P.APELLIDO)+', '+ RTRIM(P.NOMBRE) AS NOMBRE, " &
              "(C.IMPORTEEXENTA+C.IMPORTEBASEIMPO+C.IMPORTEIVA) AS TOTALCOMPROBANTE," &
              "C.CUENTAH AS CODCTAH, " &
              "C.CUENTAD AS CODCTAD, " &
              "C.CUENTAI AS CODCTAI, " &
              "CC.CODCENTRO, " &
              "RTRIM(CC.NUMCENTRO) AS NUMCENTRO, " &
              "RTRIM(CC.DESCENTRO) AS DESCENTRO ," &
              "RTRIM(I.NUMIVA) AS NUMIVA, " &
              "ISNULL(C.PORCENTAJEIVA,0) AS PORCENTAJEIVA, ISNULL(C.COHEFICIENTE,0) AS COHEFICIENTE," &
              "(SELECT RTRIM(PLA.NUMPLANCUENTA) AS CUENTA1 FROM PLANCUENTAS PLA WHERE C.CUENTAH = PLA.CODPLANCUENTA) AS CUENTAH, " &
              " RTRIM(COMENTARIOH) AS COMENTARIOH," &
              "(SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta2 FROM PLANCUENTAS PLA WHERE C.CUENTAD = PLA.CODPLANCUENTA) AS CUENTAD, " &
              " RTRIM(COMENTARIOD) AS COMENTARIOD," &
              "(SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta3 FROM PLANCUENTAS PLA WHERE C.CUENTAI = PLA.CODPLANCUENTA) AS CUENTAI, " &
              " (SELECT RTRIM(PLA.DESPLANCUENTA) AS DESCUENTA1 FROM PLANCUENTAS PLA WHERE C.CUENTAH = PLA.CODPLANCUENTA) AS DESCUENTAH," &
              "(SELECT RTRIM(PLA.DESPLANCUENTA) AS DESCuenta2 FROM PLANCUENTAS PLA WHERE C.CUENTAD = PLA.CODPLANCUENTA) AS DESCUENTAD," &
              "(SELECT RTRIM(PLA.DESPLANCUENTA) AS DESCuenta3 FROM PLANCUENTAS PLA WHERE C.CUENTAI = PLA.CODPLANCUENTA) AS DESCUENTAI, " &
              " ISNULL(C.ACCION,0) AS ACCION, " &
              " ISNULL(C.CODTIPOGASTODET, 0) AS CODTIPOGASTODET, " &
              " (SELECT RTRIM(TIG.NUMTIPOGASTODET) AS NUMTIPOGASTODET  FROM TIPOGASTODET TIG WHERE " &
              " C.CODTIPOGASTODET = TIG.CODTIPOGASTODET) AS NUMTIPOGASTODET, " &
              " (SELECT RTRIM(TIG.DESTIPOGASTODET) AS DESTIPOGASTODET FROM TIPOGASTODET TIG WHERE " &
              " C.CODTIPOGASTODET = TIG.CODTIPOGASTODET) AS DESTIPOGASTODET" &
              " FROM CONCOMPRAS C, MONEDA M, PROVEEDOR P, CENTROCOSTO CC, IVA I, TIPOCOMPROBANTE TC WHERE C.CODCONCOMPRA = " &
              codigo_de_busqueda & " AND C.CODEMPRESA = " & codigo_empresa & " AND C.CODMONEDA = M.CODMONEDA AND C.CODPROVEEDOR =  P.CODPROVEEDOR AND C.CODCOMPROBANTE = TC.CODCOMPROBANTE AND C.CODCENTRO = CC.CODCENTRO AND C.CODIVA = I.CODIVA"
        ' Fill creates one table, named Table by the adapter. It is empty when the key does not
        ' belong to the company.
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet()
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Looks for a voucher with the same supplier, voucher type and number in the company and
    ''' returns its CODCONCOMPRA, or 0 when none matches. On an empty result dr.Read is False,
    ''' reading the item throws, and the Catch returns 0. Only the first matching row is read. The
    ''' number is compared with LIKE, so % and _ inside it act as wildcards; without them it behaves
    ''' as an equality test.
    ''' </summary>
    Public Function Existe_Comprobante(ByVal CodProveedor As Int64, ByVal CodComprobante As Int64, ByVal NumComprobante As String, ByVal CodEmpresa As Int64) As Long
        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT CODCONCOMPRA as maximo FROM CONCOMPRAS WHERE CODPROVEEDOR = " & CodProveedor & " AND CODCOMPROBANTE = " & CodComprobante & " AND NUMCOMPROBANTE LIKE(@NumComprobante) AND CODEMPRESA = " & CodEmpresa & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@NumComprobante", If(NumComprobante, ""))
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                Return dr.Item("maximo")
            Catch
                Return 0
            Finally
                ' The reader and the connection are both closed here on every path, unlike
                ' NuevaCompra, which leaves cnn open.
                dr.Close()
                cnn.Close()
            End Try
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Returns the matching keys in the DataSet's only table. The period bounds are cast by the
    ''' server exactly as in DsRecorrerCodigo.
    ''' </summary>
    Public Function DsRecorrerCodigoMIvaMCuenta(ByVal codigo_empresa As Int64, ByVal Periodo_Inicio As String, ByVal Periodo_Fin As String) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        ' CODIVA IS NULL and account lines pick out vouchers saved by InsertarMIvaCuentas, whose
        ' INSERT leaves CODIVA out (a multi-VAT purchase has no lines). DsRecorrerCodigo lists the
        ' vouchers with CODIVA.
        sql = "SELECT CODCONCOMPRA FROM CONCOMPRAS WHERE CODIVA IS NULL AND CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) AND " &
              "CODEMPRESA = " & codigo_empresa & "AND FECCOMPROBANTE BETWEEN " &
              "CAST(@PeriodoInicio AS DATETIME) AND " &
              "CAST(@PeriodoFin AS DATETIME)"
        da = New SqlDataAdapter(sql, cnn)
        da.SelectCommand.Parameters.AddWithValue("@PeriodoInicio", If(Periodo_Inicio, ""))
        da.SelectCommand.Parameters.AddWithValue("@PeriodoFin", If(Periodo_Fin, ""))
        ds = New DataSet()
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Returns the account lines of one voucher joined to PLANCUENTAS, so a line whose account has
    ''' no PLANCUENTAS row is left out. TIPOMOVIMIENTO 0 is labelled DEBE, 1 HABER, and any other
    ''' value gives a NULL label. Exempt and taxable amounts read 0 when NULL. There is no ORDER BY,
    ''' so the row order is up to the server.
    ''' </summary>
    Public Function drCargarDetalleCuentas(ByVal codigo_concompras As Int64) As SqlDataReader
        cnn = New SqlConnection
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT " &
         "CD.CONLINEA AS CONLINEA, " &
         "CD.CODPLANCUENTA AS CODPLANCUENTA, " &
         "ISNULL(CD.IMPORTEEXENTO,0) AS IMPORTEEXENTO, " &
         "ISNULL(CD.IMPORTENETOGRAVADO,0) AS IMPORTENETOGRAVADO, " &
         "CD.TIPOMOVIMIENTO AS TIPOMOVIMIENTO, " &
         "CASE CD.TIPOMOVIMIENTO WHEN 0 THEN 'DEBE' WHEN 1 THEN 'HABER' END AS DESTIPOMOVIMIENTO, " &
         "RTRIM(CD.COMENTARIO) AS COMENTARIO, " &
         "PC.NUMPLANCUENTA AS NUMPLANCUENTA, " &
         "RTRIM(PC.DESPLANCUENTA) AS DESPLANCUENTA " &
         "FROM CONCOMPRASDETALLE CD, PLANCUENTAS PC WHERE " &
         "PC.CODPLANCUENTA=CD.CODPLANCUENTA AND " &
         "CD.CODCONCOMPRA =" & codigo_concompras & " "
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            ' The reader is returned open on the shared cnn. The caller owns it and must close it,
            ' and closing it also closes cnn.
            Return dr
        Catch e As Exception
            ' After an error the message is shown and the function ends without a Return. The
            ' caller then gets Nothing and must check for it before reading.
            MsgBox(e.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Gives the same voucher description as DsRecorrerDescripcion but without the IVA join.
    ''' Multi-IVA vouchers with CODIVA NULL are therefore returned, with CODIVA shown as 0 through
    ''' ISNULL. It adds the branch, matched through SUCURSAL so the branch row must exist, plus
    ''' IMPORTERETENCIONRENTA and the four IMPUTA/NOIMPUTA flags, each 0 when NULL. The IVA lines
    ''' come from DsRecorrerDescripcionMIVA and the account lines from drCargarDetalleCuentas.
    ''' </summary>
    Public Function DsRecorrerDescripcionMIvaMCuenta(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT C.CODCONCOMPRA, C.NUMCOMPRA, " &
              " (C.CODSUCURSAL) AS CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " &
              "C.FECCOMPROBANTE, " &
              "ISNULL(C.TIPOIVA,0) AS TIPOIVA, " &
              "ISNULL(C.CODIVA,0) AS CODIVA, " &
              "C.IMPORTEEXENTA, " &
              "C.IMPORTERETENCION, " &
              "ISNULL(C.IMPORTERETENCIONRENTA,0) AS IMPORTERETENCIONRENTA, " &
              "C.IMPORTEGRABADA, " &
              "C.IMPORTEIVA, " &
              "C.IMPORTEBASEIMPO, " &
              "C.IMPORTEBASEIMPO, " &
              "C.COTIZACION1, " &
              "C.COTIZACION2, " &
              "C.CODMONEDA, " &
              "RTRIM(M.NUMMONEDA) AS NUMMONEDA, " &
              "RTRIM(M.DESMONEDA) AS DESMONEDA," &
              "C.CODCOMPROBANTE, " &
              "RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " &
              "RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " &
              "RTRIM(C.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " &
              "C.CODPROVEEDOR, " &
              "RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, " &
              "RTRIM(P.RUC) AS RUC, " &
              "RTRIM(P.APELLIDO)+', '+ RTRIM(P.NOMBRE) AS NOMBRE, " &
              "(C.IMPORTEEXENTA+C.IMPORTEBASEIMPO+C.IMPORTEIVA) AS TOTALCOMPROBANTE," &
              "C.CUENTAH AS CODCTAH, " &
              "C.CUENTAD AS CODCTAD, " &
              "C.CUENTAI AS CODCTAI, " &
              "CC.CODCENTRO, " &
              "RTRIM(CC.NUMCENTRO) AS NUMCENTRO, " &
              "RTRIM(CC.DESCENTRO) AS DESCENTRO, " &
              "ISNULL(C.PORCENTAJEIVA,0) AS PORCENTAJEIVA, ISNULL(C.COHEFICIENTE,0) AS COHEFICIENTE, " &
              "(SELECT RTRIM(PLA.NUMPLANCUENTA) AS CUENTA1 FROM PLANCUENTAS PLA WHERE C.CUENTAH = PLA.CODPLANCUENTA) AS CUENTAH, " &
              " RTRIM(COMENTARIOH) AS COMENTARIOH, " &
              "(SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta2 FROM PLANCUENTAS PLA WHERE C.CUENTAD = PLA.CODPLANCUENTA) AS CUENTAD, " &
              " RTRIM(COMENTARIOD) AS COMENTARIOD," &
              "(SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta3 FROM PLANCUENTAS PLA WHERE C.CUENTAI = PLA.CODPLANCUENTA) AS CUENTAI, " &
              "(SELECT RTRIM(PLA.DESPLANCUENTA) AS DESCUENTA1 FROM PLANCUENTAS PLA WHERE C.CUENTAH = PLA.CODPLANCUENTA) AS DESCUENTAH," &
              "(SELECT RTRIM(PLA.DESPLANCUENTA) AS DESCuenta2 FROM PLANCUENTAS PLA WHERE C.CUENTAD = PLA.CODPLANCUENTA) AS DESCUENTAD, " &
              "(SELECT RTRIM(PLA.DESPLANCUENTA) AS DESCuenta3 FROM PLANCUENTAS PLA WHERE C.CUENTAI = PLA.CODPLANCUENTA) AS DESCUENTAI, " &
              " ISNULL(C.ACCION,0) AS ACCION, " &
              " ISNULL(C.CODTIPOGASTODET, 0) AS CODTIPOGASTODET, " &
              " (SELECT RTRIM(TIG.NUMTIPOGASTODET) AS DESTIPOGASTODET FROM TIPOGASTODET TIG WHERE " &
              " C.CODTIPOGASTODET = TIG.CODTIPOGASTODET) AS NUMTIPOGASTODET, " &
              " (SELECT RTRIM(TIG.DESTIPOGASTODET) AS DESTIPOGASTODET FROM TIPOGASTODET TIG WHERE " &
              " C.CODTIPOGASTODET = TIG.CODTIPOGASTODET) AS DESTIPOGASTODET, " &
              " ISNULL(C.IMPUTAIVA,0) AS IMPUTAIVA, ISNULL(C.IMPUTAIRE,0) AS IMPUTAIRE, ISNULL(C.IMPUTAIRP_RSP,0) AS IMPUTAIRP_RSP, ISNULL(C.NOIMPUTA,0) AS NOIMPUTA  " &
              " FROM CONCOMPRAS C, MONEDA M, PROVEEDOR P, CENTROCOSTO CC, " &
              " TIPOCOMPROBANTE TC, SUCURSAL S " &
              " WHERE C.CODCONCOMPRA = " & codigo_de_busqueda & " AND C.CODEMPRESA = " & codigo_empresa & " " &
              " AND C.CODSUCURSAL = S.CODSUCURSAL " &
              " AND C.CODMONEDA = M.CODMONEDA AND C.CODPROVEEDOR = P.CODPROVEEDOR AND C.CODCOMPROBANTE = TC.CODCOMPROBANTE  " &
              " AND C.CODCENTRO = CC.CODCENTRO "
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet()
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Adds one MAGICIVA row per row of detalleMIVA, reading its Codigo, Importe and Impuesto
    ''' columns, and links the row to a purchase key or a sale key. It runs on the command passed
    ''' in, whose transaction the caller has set. At the first failure it returns False without
    ''' undoing earlier rows, leaving the rollback to the caller. An empty table writes nothing and
    ''' returns True.
    ''' </summary>
    Private Function InsertarDetalleMIVA(ByVal detalleMIVA As DataTable, ByVal myTrans As SqlTransaction, ByVal cnn As SqlConnection, ByVal cmd As SqlCommand, Optional ByVal Codigo_ConCompras As String = "", Optional ByVal Codigo_ConVentas As String = "") As Boolean
        Dim li As Int32
        Dim codigo As Int64
        Dim importe As String
        Dim impuesto As String
        Try
            For li = 0 To detalleMIVA.Rows.Count - 1
                importe = 0
                impuesto = 0
                importe = detalleMIVA.Rows(li)("Importe")
                impuesto = detalleMIVA.Rows(li)("Impuesto")
                ' Only the decimal comma is swapped, so amounts must arrive without thousands
                ' dots. "1500,75" becomes 1500.75, but "1.500,75" becomes "1.500.75", which
                ' LiteralNumerico rejects, and the method returns False. A DBNull cell also fails
                ' the String assignment above and gives False.
                importe = importe.Replace(",", ".")
                impuesto = impuesto.Replace(",", ".")
                sql = ""
                If Codigo_ConCompras <> "" Then
                    sql = "INSERT INTO MAGICIVA (" &
                          "codiva, " &
                          "importe, " &
                          "impuesto, " &
                          "codconcompra) VALUES (  " &
                          LiteralNumerico(Convert.ToString(detalleMIVA.Rows(li)("Codigo"))) & ", " &
                          LiteralNumerico(importe) & ", " &
                          LiteralNumerico(impuesto) & ", " &
                          LiteralNumerico(Codigo_ConCompras) & ")"
                End If
                ' When both keys are given, this statement replaces the purchase one, so the row
                ' is linked to the sale only.
                If Codigo_ConVentas <> "" Then
                    sql = "INSERT INTO MAGICIVA (" &
                          " codiva, " &
                          "importe, " &
                          "impuesto, " &
                          "codconventas) VALUES (  " &
                          LiteralNumerico(Convert.ToString(detalleMIVA.Rows(li)("Codigo"))) & ", " &
                          LiteralNumerico(importe) & ", " &
                          LiteralNumerico(impuesto) & ", " &
                          LiteralNumerico(Codigo_ConVentas) & ")"
                End If
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Adds one CONCOMPRASDETALLE row per row of detalleCuentas. It takes Lin as the line number,
    ''' plus CodPlanCuenta, Exento, Grabado, CodTipoMovimiento (0 or 1, labelled DEBE and HABER by
    ''' drCargarDetalleCuentas) and Comentario. Like InsertarDetalleMIVA it uses the caller's
    ''' command and transaction, and it returns False at the first failure, leaving the rollback to
    ''' the caller. An empty table returns True.
    ''' </summary>
    Private Function InsertarDetalleMCuentas(ByVal detalleCuentas As DataTable, ByVal myTrans As SqlTransaction, ByVal cnn As SqlConnection, ByVal cmd As SqlCommand, ByVal Codigo_ConCompras As String) As Boolean
        Dim li As Int32
        Dim exento As String
        Dim gravado As String
        Try
            For li = 0 To detalleCuentas.Rows.Count - 1
                exento = 0
                gravado = 0
                exento = detalleCuentas.Rows(li)("Exento")
                gravado = detalleCuentas.Rows(li)("Grabado")
                ' Amounts are expected with a dot as thousands separator and a comma as decimal
                ' mark. Dots are dropped first and the comma then becomes the point, so
                ' "1.234.567,89" becomes 1234567.89. A DBNull cell fails the String assignment
                ' above, and the method returns False.
                exento = exento.Replace(".", "")
                exento = exento.Replace(",", ".")
                gravado = gravado.Replace(".", "")
                gravado = gravado.Replace(",", ".")
                sql = ""
                sql = ("INSERT INTO CONCOMPRASDETALLE(" &
                       "CODCONCOMPRA," &
                       "CONLINEA," &
                       "CODPLANCUENTA," &
                       "IMPORTEEXENTO," &
                       "IMPORTENETOGRAVADO," &
                       "TIPOMOVIMIENTO," &
                       "COMENTARIO) VALUES(" & LiteralNumerico(Codigo_ConCompras) & "," &
                       LiteralNumerico(Convert.ToString(detalleCuentas.Rows(li)("Lin"))) & "," & LiteralNumerico(Convert.ToString(detalleCuentas.Rows(li)("CodPlanCuenta"))) _
                       & "," & " " & LiteralNumerico(exento) & _
                      "," & LiteralNumerico(gravado) & "," & LiteralNumerico(Convert.ToString(detalleCuentas.Rows(li)("CodTipoMovimiento"))) & "," & " @Comentario)")
                cmd.CommandText = sql
                ' Clearing on every row keeps a single @Comentario on the command and drops any
                ' parameters left from the header statement. A DBNull comment turns into an empty
                ' string through ToString.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@Comentario", detalleCuentas.Rows(li)("Comentario").ToString())
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Replaces a purchase's IVA lines: it deletes every MAGICIVA row of Codigo_Compras, then
    ''' inserts the table's rows with the same comma handling as InsertarDetalleMIVA. It runs in the
    ''' caller's transaction, so a False return lets the caller roll back and restore the deleted
    ''' rows. An empty table leaves the purchase with no IVA lines and still returns True.
    ''' </summary>
    Private Function ModificarDetalleMIVA(ByVal detalleMIVA As DataTable, ByVal Codigo_Compras As Int64, ByVal myTrans As SqlTransaction, ByVal cnn As SqlConnection, ByVal cmd As SqlCommand) As Boolean
        Dim li As Int32
        Dim codigo As Int64
        Dim importe As String
        Dim impuesto As String
        Try
            sql = "DELETE FROM MAGICIVA " &
                  " WHERE CODCONCOMPRA = " & Codigo_Compras & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            For li = 0 To detalleMIVA.Rows.Count - 1
                importe = 0
                impuesto = 0
                importe = detalleMIVA.Rows(li)("Importe")
                impuesto = detalleMIVA.Rows(li)("Impuesto")
                importe = importe.Replace(",", ".")
                impuesto = impuesto.Replace(",", ".")
                sql = ""
                sql = "INSERT INTO MAGICIVA (" &
                  "codiva, " &
                  "importe, " &
                  "impuesto, " &
                  "codconcompra) VALUES (  " &
                  LiteralNumerico(Convert.ToString(detalleMIVA.Rows(li)("Codigo"))) & ", " &
                  LiteralNumerico(importe) & ", " &
                  LiteralNumerico(impuesto) & ", " &
                  Codigo_Compras & ")"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Replaces a purchase's account lines the same way: it deletes all of its CONCOMPRASDETALLE
    ''' rows and then inserts the table's rows with the dot and comma clean-up of
    ''' InsertarDetalleMCuentas. A False return, or a later failure in the caller, rolls the delete
    ''' back along with everything else.
    ''' </summary>
    Private Function ModificarDetalleMCuentas(ByVal detalleCuentas As DataTable, ByVal Codigo_ConCompras As Int64, ByVal myTrans As SqlTransaction, ByVal cnn As SqlConnection, ByVal cmd As SqlCommand) As Boolean
        Dim li As Int32
        Dim exento As String
        Dim gravado As String
        Try
            sql = "DELETE FROM CONCOMPRASDETALLE " &
                  " WHERE CODCONCOMPRA = " & Codigo_ConCompras & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            For li = 0 To detalleCuentas.Rows.Count - 1
                exento = 0
                gravado = 0
                exento = detalleCuentas.Rows(li)("Exento")
                gravado = detalleCuentas.Rows(li)("Grabado")
                exento = exento.Replace(".", "")
                exento = exento.Replace(",", ".")
                gravado = gravado.Replace(".", "")
                gravado = gravado.Replace(",", ".")
                sql = ""
                sql = ("INSERT INTO CONCOMPRASDETALLE(" &
                       "CODCONCOMPRA," &
                       "CONLINEA," &
                       "CODPLANCUENTA," &
                       "IMPORTEEXENTO," &
                       "IMPORTENETOGRAVADO," &
                       "TIPOMOVIMIENTO," &
                       "COMENTARIO) VALUES(" & Codigo_ConCompras & "," &
                       LiteralNumerico(Convert.ToString(detalleCuentas.Rows(li)("Lin"))) & "," & LiteralNumerico(Convert.ToString(detalleCuentas.Rows(li)("CodPlanCuenta"))) _
                       & "," & " " & LiteralNumerico(exento) & _
                      "," & LiteralNumerico(gravado) & "," & LiteralNumerico(Convert.ToString(detalleCuentas.Rows(li)("CodTipoMovimiento"))) & "," & " @Comentario)")
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@Comentario", detalleCuentas.Rows(li)("Comentario").ToString())
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Deletes a voucher completely in one named transaction: its MAGICIVA lines, its
    ''' CONCOMPRASDETALLE lines, then the CONCOMPRAS header. It returns True only after Commit. Any
    ''' error, including a non-numeric key rejected by LiteralNumerico, rolls everything back and
    ''' gives False. It also works for single-IVA vouchers, where the two detail deletes simply
    ''' match no rows.
    ''' </summary>
    Public Function EliminarMIvaCuentas(ByVal valor_de_la_clave_primaria As String) As Boolean
        cnn = New SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir

        Dim cmd As SqlClient.SqlCommand
        cmd = cnn.CreateCommand
        ' The local command runs every statement below inside this transaction. The connection and
        ' the transaction themselves go into the shared cnn and myTrans fields.
        myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "LibroCompraMIVAEliminar")
        cmd.Connection = cnn
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' Detail rows go first and the header last. All three statements share the
            ' transaction, so a failure in any of them leaves all three tables as they were once
            ' the rollback runs.
            sql = "DELETE FROM MAGICIVA " &
                  " WHERE CODCONCOMPRA = " & LiteralNumerico(valor_de_la_clave_primaria) & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM CONCOMPRASDETALLE" &
                  " WHERE CODCONCOMPRA =" & LiteralNumerico(valor_de_la_clave_primaria) & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM CONCOMPRAS WHERE CODCONCOMPRA = " & LiteralNumerico(valor_de_la_clave_primaria) & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' A SqlException thrown by the rollback itself is caught here. The method returns
            ' False whether or not the rollback succeeded, and Finally closes cnn.
            Try
                myTrans.Rollback("LibroCompraMIVAEliminar")
            Catch exe As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cnn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns the IVA lines of a purchase (Codigo_ConCompras) or of a sale (Codigo_ConVentas),
    ''' each joined to its IVA code for rate, coefficient and the debit and credit accounts. Each
    ''' account's code, number, description and sub-account come from correlated subqueries. If both
    ''' keys are given, the sale query, built second, is the one that runs. A non-numeric key makes
    ''' LiteralNumerico throw straight to the caller, since there is no Catch here.
    ''' </summary>
    Public Function DsRecorrerDescripcionMIVA(Optional ByVal Codigo_ConCompras As String = "", Optional ByVal Codigo_ConVentas As String = "") As DataSet
        cnn = New SqlConnection
        cnn = ser.Abrir
        da = New SqlDataAdapter
        sql = ""
        If Codigo_ConCompras <> "" Then
            sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE,  " &
              " IVA.CUENTADEBE,  " &
              " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " &
              " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " &
              " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " &
              " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " &
              " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " &
              " IVA.CUENTAHABER,  " &
              " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " &
              " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " &
              " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " &
              " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " &
              " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " &
              " MagicIVA.importe,  " &
              " MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.IMPUESTO " &
              " FROM MagicIVA, IVA " &
              " WHERE MagicIVA.codiva = IVA.CODIVA AND " &
              " MagicIVA.CODCONCOMPRA = " & LiteralNumerico(Codigo_ConCompras) & " "
        End If
        If Codigo_ConVentas <> "" Then
            sql = " SELECT MagicIVA.codmagiciva, MagicIVA.codiva, RTRIM(IVA.NUMIVA) AS NUMIVA, RTRIM(IVA.DESIVA) AS DESIVA, IVA.PORCENTAJEIVA, IVA.COHEFICIENTE,  " &
              " IVA.CUENTADEBE,  " &
              " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS CODPLANCUENTAD, " &
              " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS NUMPLANCUENTAD, " &
              " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESPLANCUENTAD, " &
              " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS SUBCUENTAD, " &
              " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTADEBE) AS DESSUBCUENTAD, " &
              " IVA.CUENTAHABER,  " &
              " (SELECT PLANCUENTAS.CODPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS CODPLANCUENTAH, " &
              " (SELECT PLANCUENTAS.NUMPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS NUMPLANCUENTAH, " &
              " (SELECT PLANCUENTAS.DESPLANCUENTA FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESPLANCUENTAH, " &
              " (SELECT PLANCUENTAS.SUBCUENTA     FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS SUBCUENTAH, " &
              " (SELECT PLANCUENTAS.DESSUBCUENTA  FROM PLANCUENTAS WHERE PLANCUENTAS.CODPLANCUENTA = IVA.CUENTAHABER) AS DESSUBCUENTAH, " &
              " MagicIVA.importe,  " &
              " MagicIVA.codconcompra, MagicIVA.codconventas, MagicIVA.IMPUESTO " &
              " FROM MagicIVA, IVA " &
              " WHERE MagicIVA.codiva = IVA.CODIVA AND " &
              " MagicIVA.CODCONVENTAS = " & LiteralNumerico(Codigo_ConVentas) & " "
        End If
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet()
        da.Fill(ds)
        cnn.Close()
        Return ds
    End Function
    ''' <summary>
    ''' Writes a multi-IVA voucher: a header without CODIVA, CUENTAI, rate or coefficient, then its
    ''' IVA lines into MAGICIVA and its account lines into CONCOMPRASDETALLE, all in one named
    ''' transaction. It returns {CODCONCOMPRA, NUMCOMPRA} as strings after Commit. It returns
    ''' {"-1","-1"} after a rollback when a detail helper returns False or anything throws. The
    ''' tables must carry the columns the helpers read: Codigo, Importe and Impuesto; Lin,
    ''' CodPlanCuenta, Exento, Grabado, CodTipoMovimiento and Comentario.
    ''' </summary>
    Public Function InsertarMIvaCuentas(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codComprobante As String,
                             ByVal codSucursal As String, ByVal codMoneda As String, ByVal codProveedor As String,
                             ByVal cuentaH As String, ByVal ComentarioH As String, ByVal cuentaD As String,
                             ByVal ComentarioD As String, ByVal numComprobante As String, ByVal fecComprobante As String,
                             ByVal tipoIva As String, ByVal importeExenta As String, ByVal importeRetencion As String,
                             ByVal importeretencionrenta As String, ByVal importeGrabada As String, ByVal importeIva As String,
                             ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal importeBaseImpo As String,
                             ByVal codCentro As Int64, ByVal Accion As Int32, ByVal Codigo_de_Tipo_de_Gasto As Int64,
                             ByVal detalle_tabla_iva As DataTable, ByVal detalle_tabla_cuenta As DataTable,
                             ByVal imputaiva As String, ByVal imputaire As String, ByVal imputairp_rsp As String, ByVal noimputa As String) As String()
        Dim resultado(1) As String
        cnn = New SqlConnection
        cnn = ser.Abrir
        CodCompras = sentFuncion.MaximoMas1("CODCONCOMPRA", "CONCOMPRAS", cnn)
        cnn.Close()
        ' NuevaCompra runs after the Close so that the connection it leaves open in cnn, and the
        ' SqlCommand it leaves in cmd, are the ones the transaction below starts on and reuses.
        NumCompras = NuevaCompra(codEmpresa)
        Try
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "LibroComprasInsertarMCUENTAS")
            cmd.Connection = cnn
            cmd.Transaction = myTrans
            sql = ""
            ' CodCompras is reset here and then taken from the batch below. That batch computes
            ' MAX(CODCONCOMPRA)+1 inside the transaction and returns it with SELECT @CODIGO.
            CodCompras = 0
            ' The batch sets @CODIGO, inserts the header with it and selects it back, so the
            ' reader's only result set is that single value. With a highest key of 41 the new
            ' header gets 42, and CodCompras becomes 42. NUMCOMPRA was fixed earlier by
            ' NuevaCompra, outside the transaction.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & vbCrLf &
                 "SET @CODIGO = (SELECT ISNULL(MAX(CODCONCOMPRA),0) + 1 FROM CONCOMPRAS) " & vbCrLf &
                 "INSERT INTO CONCOMPRAS(" &
                  "CODCONCOMPRA, " &
                  "NUMCOMPRA, " &
                  " CODUSUARIO, " &
                  "CODEMPRESA, " &
                  "CODCOMPROBANTE, " &
                  "CODSUCURSAL, " &
                  "CODMONEDA, " &
                  "CODPROVEEDOR, " &
                  "CUENTAH, " &
                  "COMENTARIOH, " &
                  "CUENTAD, " &
                  "COMENTARIOD, " &
                  "NUMCOMPROBANTE, " &
                  "FECCOMPROBANTE, " &
                  "TIPOIVA, " &
                  "IMPORTEEXENTA, " &
                  "IMPORTERETENCION, " &
                  "IMPORTEGRABADA, " &
                  "IMPORTEIVA, " &
                  "COTIZACION1, " &
                  "COTIZACION2, " &
                  "FECGRA, " &
                  "IMPORTEBASEIMPO, " &
                  "CODCENTRO, " &
                  "ACCION, " &
                  "CODTIPOGASTODET, " &
                  "IMPORTERETENCIONRENTA, " &
                  "IMPUTAIVA, " &
                  "IMPUTAIRE, " &
                  "IMPUTAIRP_RSP, " &
                  "NOIMPUTA" &
                  ") VALUES(@CODIGO" & " ," & NumCompras & "," & codUsuario & ", " & codEmpresa & ", " & LiteralNumerico(codComprobante) & ", " & LiteralNumerico(codSucursal) & ", " _
                  & LiteralNumerico(codMoneda) & ", " & LiteralNumerico(codProveedor) & ", " & LiteralNumerico(cuentaH) & ", @ComentarioH, " & LiteralNumerico(cuentaD) & ",@ComentarioD, @NumComprobante, @FecComprobante, " & LiteralNumerico(tipoIva) & ", " & LiteralNumerico(importeExenta) & ", " & LiteralNumerico(importeRetencion) & ", " & LiteralNumerico(importeGrabada) & ", " _
                  & LiteralNumerico(importeIva) & ", " & LiteralNumerico(Cotizacion1) & ", " & LiteralNumerico(Cotizacion2) & " , " & "GETDATE(), " & LiteralNumerico(importeBaseImpo) & ", " _
                  & codCentro & ",  " & Accion & ", " & Codigo_de_Tipo_de_Gasto & "," & LiteralNumerico(importeretencionrenta) & ", " & LiteralNumerico(imputaiva) & ", " & LiteralNumerico(imputaire) & ", " & LiteralNumerico(imputairp_rsp) & ", " & LiteralNumerico(noimputa) & ")" & vbCrLf
            sql = sql & " SELECT @CODIGO AS CODIGO "
            cmd.CommandText = sql
            ' Clearing drops whatever parameters the reused command still carries before the four
            ' used by this batch are added.
            cmd.Parameters.Clear()
            ' ValorTexto lets a comment arrive as NULL, which is stored as NULL, or as a quoted
            ' SQL literal, which is stored without its quotes. The single-IVA methods pass
            ' comments only through If(..., "").
            cmd.Parameters.AddWithValue("@ComentarioH", ValorTexto(ComentarioH))
            cmd.Parameters.AddWithValue("@ComentarioD", ValorTexto(ComentarioD))
            cmd.Parameters.AddWithValue("@NumComprobante", If(numComprobante, ""))
            cmd.Parameters.AddWithValue("@FecComprobante", If(fecComprobante, ""))
            dr = cmd.ExecuteReader
            While dr.Read
                CodCompras = dr("CODIGO")
            End While
            ' The reader must be closed before the helpers reuse cmd, because an open reader
            ' blocks other commands on the same connection.
            dr.Close()
            ' The Long CodCompras is passed to the String parameter Codigo_ConCompras, so the IVA
            ' lines are written as purchase lines. Account lines are written only if the IVA lines
            ' succeed, and Commit happens only when both do.
            If Me.InsertarDetalleMIVA(detalle_tabla_iva, myTrans, cnn, cmd, CodCompras) = True Then
                If Me.InsertarDetalleMCuentas(detalle_tabla_cuenta, myTrans, cnn, cmd, CodCompras) = True Then
                    myTrans.Commit()
                Else
                    ' Setting both fields to -1 makes the code after the Try return {"-1","-1"}
                    ' after the rollback, without passing through the Catch.
                    myTrans.Rollback("LibroComprasInsertarMCUENTAS")
                    CodCompras = -1
                    NumCompras = -1
                End If
            Else
                myTrans.Rollback("LibroComprasInsertarMCUENTAS")
                CodCompras = -1
                NumCompras = -1
            End If
        Catch ex As Exception
            resultado(0) = -1
            resultado(1) = -1
            Try
                ' The rollback is attempted and any SqlException from it is swallowed. Either way
                ' the message is shown and {"-1","-1"} is returned, with Finally closing cnn.
                myTrans.Rollback("LibroComprasInsertarMCUENTAS")
            Catch exe As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return resultado
                End If
            End Try
            MsgBox(ex.Message)
            Return resultado
        Finally
            cnn.Close()
        End Try
        resultado(0) = CodCompras
        resultado(1) = NumCompras
        Return resultado
    End Function
    ''' <summary>
    ''' Updates a multi-IVA voucher in one named transaction. It first updates the header row found
    ''' by CodCompras, then deletes and reinserts its MAGICIVA and CONCOMPRASDETALLE lines through
    ''' the two Modificar helpers. It returns True only after Commit; a False from either helper, or
    ''' any exception, rolls back all three changes and gives False. CODEMPRESA, NUMCOMPRA, CODIVA
    ''' and CUENTAI are left untouched, and FECGRA is reset to the server time.
    ''' </summary>
    Public Function ModificarMIvaMCuentas(ByVal CodCompras As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codComprobante As String,
                             ByVal codSucursal As String, ByVal codMoneda As String, ByVal codProveedor As String,
                             ByVal cuentaH As String, ByVal ComentarioH As String, ByVal cuentaD As String,
                             ByVal ComentarioD As String, ByVal numComprobante As String, ByVal fecComprobante As String,
                             ByVal tipoIva As String, ByVal importeExenta As String, ByVal importeRetencion As String, ByVal importeretencionrenta As String,
                             ByVal importeGrabada As String, ByVal importeIva As String,
                             ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal importeBaseImpo As String,
                             ByVal codCentro As Int64, ByVal Accion As Int32, ByVal Codigo_de_Tipo_de_Gasto As Int64,
                             ByVal detalle_tabla_iva As DataTable, ByVal detalle_tabla_cuentas As DataTable,
                             ByVal imputaiva As String, ByVal imputaire As String, ByVal imputairp_rsp As String, ByVal noimputa As String) As Boolean
        cnn = New SqlConnection
        Dim ser As New BD.ABD
        cnn = ser.Abrir

        Dim cmd As SqlClient.SqlCommand
        cmd = cnn.CreateCommand

        Try
            myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "LibroComprasModificarMIVACuentas")
            cmd.Connection = cnn
            cmd.Transaction = myTrans
            sql = ""
            sql = "UPDATE CONCOMPRAS SET " &
                  "CODCOMPROBANTE = " & LiteralNumerico(codComprobante) & ", " &
                  "CODUSUARIO = " & codUsuario & ", " &
                  "CODSUCURSAL = " & LiteralNumerico(codSucursal) & ", " &
                  "CODMONEDA = " & LiteralNumerico(codMoneda) & ", " &
                  "CODCENTRO = " & codCentro & ",  " &
                  "CODPROVEEDOR = " & LiteralNumerico(codProveedor) & ", " &
                  "CUENTAH = " & LiteralNumerico(cuentaH) & ", " &
                  "COMENTARIOH = @ComentarioH, " &
                  "CUENTAD = " & LiteralNumerico(cuentaD) & ", " &
                  "COMENTARIOD = @ComentarioD, " &
                  " NUMCOMPROBANTE = @NumComprobante, " &
                  "FECCOMPROBANTE = @FecComprobante, " &
                  " TIPOIVA = " & LiteralNumerico(tipoIva) & ", " &
                  "IMPORTEEXENTA = " & LiteralNumerico(importeExenta) & ", " &
                  "IMPORTERETENCION = " & LiteralNumerico(importeRetencion) & ", " &
                  "IMPORTEGRABADA = " & LiteralNumerico(importeGrabada) & ", " &
                  " IMPORTEIVA = " & LiteralNumerico(importeIva) & ", " &
                  "COTIZACION1 = " & LiteralNumerico(Cotizacion1) & ", " &
                  "COTIZACION2 = " & LiteralNumerico(Cotizacion2) & ", " &
                  "FECGRA = " & "GETDATE(), " &
                  " IMPORTEBASEIMPO = " & LiteralNumerico(importeBaseImpo) & ", " &
                  "ACCION = " & Accion & ", " &
                  "CODTIPOGASTODET = " & Codigo_de_Tipo_de_Gasto & "," &
                  " IMPORTERETENCIONRENTA =" & LiteralNumerico(importeretencionrenta) & ", " &
                  " IMPUTAIVA = " & LiteralNumerico(imputaiva) & ", " &
                  " IMPUTAIRE = " & LiteralNumerico(imputaire) & ", " &
                  " IMPUTAIRP_RSP = " & LiteralNumerico(imputairp_rsp) & ", " &
                  " NOIMPUTA = " & LiteralNumerico(noimputa) & " " &
                  " WHERE CODCONCOMPRA = " & CodCompras & ""
            cmd.CommandText = sql
            ' These parameters stay on cmd while the detail helpers run. ModificarDetalleMCuentas
            ' clears them before it adds its own @Comentario.
            cmd.Parameters.AddWithValue("@ComentarioH", ValorTexto(ComentarioH))
            cmd.Parameters.AddWithValue("@ComentarioD", ValorTexto(ComentarioD))
            cmd.Parameters.AddWithValue("@NumComprobante", If(numComprobante, ""))
            cmd.Parameters.AddWithValue("@FecComprobante", If(fecComprobante, ""))
            cmd.ExecuteNonQuery()

            ' The helpers get the same command and transaction, so their deletes and inserts
            ' commit or roll back together with the header UPDATE.
            If Me.ModificarDetalleMIVA(detalle_tabla_iva, CodCompras, myTrans, cnn, cmd) = True Then
                If Me.ModificarDetalleMCuentas(detalle_tabla_cuentas, CodCompras, myTrans, cnn, cmd) = True Then
                    myTrans.Commit()
                Else
                    myTrans.Rollback("LibroComprasModificarMIVACuentas")
                    Return False
                End If
            Else
                myTrans.Rollback("LibroComprasModificarMIVACuentas")
                Return False
            End If

        Catch ex As Exception
            ' A SqlException from this rollback is swallowed. The message is then shown, False is
            ' returned, and Finally closes cnn.
            Try
                myTrans.Rollback("LibroComprasModificarMIVACuentas")
            Catch exe As SqlException
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            MsgBox(ex.Message)
            Return False
        Finally
            cnn.Close()
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns nombre_campo from the first row of nombre_tabla where campo_buscado equals
    ''' variable_ingresada and codempresa equals the company code. The three names are placed into
    ''' the text as given, so they must be real column and table names, and the table must have a
    ''' codempresa column. Only the searched value is a parameter. When no row matches, reading the
    ''' item throws and the Catch returns 0, which the String result turns into "0".
    ''' </summary>
    Public Function Descripcion_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As Long) As String
        ser = New BD.ABD
        cnn = ser.Abrir
        sql = ""
        sql = "SELECT " & nombre_campo & " AS descripcion FROM " & nombre_tabla & " where " & campo_buscado & " = @Valor and codempresa = '" & codigo_empresa & "' "
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@Valor", If(variable_ingresada, ""))
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                Return dr.Item("descripcion")
            Catch
                Return 0
            Finally
                dr.Close()
            End Try
        Finally
            cnn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Checks that a value may be written into SQL text as a number and returns it trimmed. It
    ''' accepts the word NULL in any case, and anything Decimal.TryParse reads with
    ''' NumberStyles.Float in the invariant culture: a sign, a decimal point and an exponent, but no
    ''' thousands separator. " 1234.50 " gives "1234.50"; "-3", "1e3" and "null" pass as they are;
    ''' "1.234,50" and "1,5" throw ArgumentException.
    ''' </summary>
    Private Shared Function LiteralNumerico(ByVal valor As String) As String
        Dim texto As String = If(valor, "").Trim()
        Dim numero As Decimal
        If String.Equals(texto, "NULL", StringComparison.OrdinalIgnoreCase) OrElse
           Decimal.TryParse(texto, NumberStyles.Float, CultureInfo.InvariantCulture, numero) Then
            Return texto
        End If
        Throw New ArgumentException("Valor numérico no válido: " & valor)
    End Function
    ''' <summary>
    ''' Turns a comment into a parameter value. Nothing becomes an empty string, and the word NULL
    ''' (any case, surrounding spaces ignored) becomes DBNull. A value already written as a SQL
    ''' string literal is unwrapped: a leading N is dropped, the outer quotes are removed and
    ''' doubled quotes are halved. For example, "N'it''s'" becomes it's.
    ''' </summary>
    Private Shared Function ValorTexto(ByVal valor As String) As Object
        If valor Is Nothing Then Return ""
        Dim texto As String = valor.Trim()
        If String.Equals(texto, "NULL", StringComparison.OrdinalIgnoreCase) Then Return DBNull.Value
        If texto.StartsWith("N'", StringComparison.OrdinalIgnoreCase) Then texto = texto.Substring(1)
        If texto.Length >= 2 AndAlso texto.StartsWith("'") AndAlso texto.EndsWith("'") Then
            Return texto.Substring(1, texto.Length - 2).Replace("''", "'")
        End If
        ' The original valor, not the trimmed texto, is returned here, so "  abc " keeps its
        ' spaces; only an unwrapped literal loses the spaces outside its quotes.
        Return valor
    End Function
End Class
