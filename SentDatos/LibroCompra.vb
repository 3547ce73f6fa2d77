Imports System.Data.SqlClient
Imports System.Globalization
Imports SentDatos

Namespace SentLibroCompra

    ''' <summary>
    ''' The purchase book as form LibroCompra keeps it, in the shape of SentAsientos.Asientos: a
    ''' purchase is a CONCOMPRAS row (number, date, cost centre, currency and rates, voucher, supplier)
    ''' with its account lines in CONCOMPRASDETALLE (TIPOMOVIMIENTO 0 debit, 1 credit) and the VAT of
    ''' its debit lines in MAGICIVA, one row a debit line in line order; a multi-VAT purchase has no
    ''' CONCOMPRASDETALLE lines, which mark the multi-account book's purchases. The header holds what the
    ''' entry generations read: the totals of the debit lines, the account and comment of the first
    ''' debit line (CUENTAD) and of the first credit line (CUENTAH), and CODIVA, the first debit
    ''' line's rate in the purchase book (Libro de Compras) and NULL in the multi-VAT book (Libro de
    ''' Compras MIVA); CUENTAI is the account the generation debits the VAT to (CONPARAMETRO.CUENTAIVADEBE),
    ''' which Sub Diario de Compras shows. Amounts in the detail come as the form shows them (current
    ''' culture), dates as dd/MM/yyyy text.
    ''' </summary>
    Public Class LibroCompra

        Private Const Periodo As String = "FECCOMPROBANTE BETWEEN CAST(@INICIO AS DATETIME) AND CAST(@FIN AS DATETIME) AND CODEMPRESA = @CODEMPRESA"

        Private Shared Function Importe(ByVal valor As Object) As Decimal
            If valor Is Nothing OrElse IsDBNull(valor) OrElse CStr(valor).Trim = "" Then Return 0
            Return Decimal.Parse(CStr(valor), NumberStyles.Number, CultureInfo.CurrentCulture)
        End Function

        ''' <summary>
        ''' The header totals (exempt, taxed, VAT), accounts, rate and expense type, and the statements
        ''' that store the lines and VAT of detalle for the purchase in @CODIGO.
        ''' </summary>
        Private Shared Function Detalle(ByVal detalleCompra As DataTable, ByVal multiIva As Boolean, ByVal parametros As List(Of SqlParameter)) As String
            Dim sql As New System.Text.StringBuilder
            Dim exenta, gravada, iva As Decimal
            Dim debe, haber As DataRow
            Dim linea As Integer = 0
            For Each fila As DataRow In detalleCompra.Rows
                If fila.RowState = DataRowState.Deleted Then Continue For
                linea += 1
                Dim tipo As Integer = CInt(Val("" & fila("TIPOMOVIMIENTO")))
                If Not multiIva Then sql.Append(" INSERT INTO CONCOMPRASDETALLE(CODCONCOMPRA, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO, COMENTARIO)" & _
                    String.Format(" VALUES(@CODIGO, {0}, @CUENTA{0}, @EXENTA{0}, @GRAVADA{0}, @TIPO{0}, @COMENTARIO{0})", linea))
                ' A debit line keeps its taxed amount net of its VAT, which goes to MAGICIVA, as the entry generation debits them apart.
                parametros.AddRange({P("@CUENTA" & linea, fila("CODPLANCUENTA")), P("@EXENTA" & linea, Importe(fila("EXENTA"))), _
                    P("@GRAVADA" & linea, Importe(fila("GRAVADA")) - If(tipo = 0, Importe(fila("IVA")), 0)), P("@TIPO" & linea, tipo), T("@COMENTARIO" & linea, "" & fila("COMENTARIO"))})
                If tipo <> 0 AndAlso haber Is Nothing Then haber = fila
                If tipo = 0 Then
                    If debe Is Nothing Then debe = fila
                    exenta += Importe(fila("EXENTA"))
                    gravada += Importe(fila("GRAVADA"))
                    iva += Importe(fila("IVA"))
                    If Val("" & fila("CODIVA")) <> 0 Then
                        sql.Append(" INSERT INTO MAGICIVA(CODMAGICIVA, CODCONCOMPRA, CODIVA, IMPORTE, IMPUESTO)" & _
                            String.Format(" SELECT ISNULL(MAX(CODMAGICIVA), 0) + 1, @CODIGO, @CODIVA{0}, @BRUTO{0}, @IVA{0} FROM MAGICIVA", linea))
                        parametros.AddRange({P("@CODIVA" & linea, fila("CODIVA")), P("@BRUTO" & linea, Importe(fila("GRAVADA"))), P("@IVA" & linea, Importe(fila("IVA")))})
                    End If
                End If
            Next
            parametros.AddRange({P("@IMPORTEEXENTA", exenta), P("@IMPORTEGRABADA", gravada), P("@IMPORTEIVA", iva), P("@IMPORTEBASEIMPO", gravada - iva), _
                P("@CUENTAD", Columna(debe, "CODPLANCUENTA")), T("@COMENTARIOD", "" & Columna(debe, "COMENTARIO")), _
                P("@CUENTAH", Columna(haber, "CODPLANCUENTA")), T("@COMENTARIOH", "" & Columna(haber, "COMENTARIO")), _
                P("@CODIVA", If(multiIva, Nothing, Columna(debe, "CODIVA"))), P("@CODTIPOGASTODET", Columna(debe, "CODTIPOGASTO"))})
            Return sql.ToString()
        End Function

        ''' <summary>
        ''' A column of a line; Nothing when there is no such line or it holds no code.
        ''' </summary>
        Private Shared Function Columna(ByVal fila As DataRow, ByVal nombre As String) As Object
            If fila Is Nothing OrElse IsDBNull(fila(nombre)) Then Return Nothing
            If nombre.StartsWith("COD") AndAlso Val("" & fila(nombre)) = 0 Then Return Nothing
            Return fila(nombre)
        End Function

        ''' <summary>
        ''' Saves a new purchase under the first number from numero up that the company has not used
        ''' in the period.
        ''' </summary>
        Public Function Insertar(ByVal numero As String, ByVal fecha As String, ByVal codCentro As Long, ByVal codMoneda As String, _
                                 ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal detalleCompra As DataTable, ByVal inicioPeriodo As String, _
                                 ByVal finPeriodo As String, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                                 Optional ByVal codComprobante As Long = 0, Optional ByVal codProveedor As Long = 0, Optional ByVal numComprobante As String = "", _
                                 Optional ByVal timbrado As String = "", Optional ByVal multiIva As Boolean = False) As Boolean
            Dim parametros As New List(Of SqlParameter) From {P("@NUMERO", CLng(Val(numero))), T("@INICIO", inicioPeriodo), T("@FIN", finPeriodo), _
                P("@CODEMPRESA", codEmpresa), T("@FECHA", fecha), P("@CODCENTRO", codCentro), P("@CODMONEDA", codMoneda), _
                P("@COTIZACION1", cotizacion1), P("@COTIZACION2", cotizacion2), P("@CODSUCURSAL", codSucursal), P("@CODUSUARIO", codUsuario), _
                P("@CODCOMPROBANTE", codComprobante), P("@CODPROVEEDOR", codProveedor), T("@NUMCOMPROBANTE", numComprobante), T("@NROTIMBRADO", timbrado)}
            Dim lineas As String = Detalle(detalleCompra, multiIva, parametros)
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(25), @NUMCOMPRA AS NUMERIC(25) " & _
                "SET @CODIGO = (SELECT ISNULL(MAX(CODCONCOMPRA), 0) + 1 FROM CONCOMPRAS) SET @NUMCOMPRA = @NUMERO " & _
                "WHILE EXISTS(SELECT CODCONCOMPRA FROM CONCOMPRAS WHERE RTRIM(NUMCOMPRA) = CAST(@NUMCOMPRA AS VARCHAR(25)) AND " & Periodo & ") " & _
                "SET @NUMCOMPRA = @NUMCOMPRA + 1 " & _
                "INSERT INTO CONCOMPRAS(CODCONCOMPRA, NUMCOMPRA, FECCOMPROBANTE, CODCENTRO, CODMONEDA, COTIZACION1, COTIZACION2, CODSUCURSAL, " & _
                "CODUSUARIO, CODEMPRESA, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO, ACCION, FECGRA, CODCOMPROBANTE, CODPROVEEDOR, " & _
                "NUMCOMPROBANTE, NROTIMBRADO, CUENTAD, COMENTARIOD, CUENTAH, COMENTARIOH, CODIVA, CODTIPOGASTODET, CUENTAI) " & _
                "VALUES(@CODIGO, CAST(@NUMCOMPRA AS VARCHAR(25)), CONVERT(DATETIME, @FECHA, 103), @CODCENTRO, @CODMONEDA, @COTIZACION1, @COTIZACION2, " & _
                "@CODSUCURSAL, @CODUSUARIO, @CODEMPRESA, @IMPORTEEXENTA, @IMPORTEGRABADA, @IMPORTEIVA, @IMPORTEBASEIMPO, 0, GETDATE(), NULLIF(@CODCOMPROBANTE, 0), NULLIF(@CODPROVEEDOR, 0), " & _
                "@NUMCOMPROBANTE, @NROTIMBRADO, @CUENTAD, @COMENTARIOD, @CUENTAH, @COMENTARIOH, @CODIVA, @CODTIPOGASTODET, " & _
                "(SELECT CUENTAIVADEBE FROM CONPARAMETRO WHERE CODEMPRESA = @CODEMPRESA))" & lineas & _
                " SELECT @CODIGO"
            Return Grabar(sql, parametros.ToArray(), "LibroCompra", numero, fecha, 1, codUsuario, codEmpresa) IsNot Nothing
        End Function

        ''' <summary>
        ''' Changes the header (not its number) and replaces the lines and VAT of a purchase.
        ''' </summary>
        Public Function Modificar(ByVal codigo As Long, ByVal numero As String, ByVal fecha As String, ByVal codCentro As Long, ByVal codMoneda As String, _
                                  ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal detalleCompra As DataTable, ByVal codSucursal As Long, _
                                  ByVal codUsuario As Long, ByVal codEmpresa As Long, Optional ByVal codComprobante As Long = 0, Optional ByVal codProveedor As Long = 0, _
                                  Optional ByVal numComprobante As String = "", Optional ByVal timbrado As String = "", Optional ByVal multiIva As Boolean = False) As Boolean
            Dim parametros As New List(Of SqlParameter) From {P("@CODIGO", codigo), P("@CODEMPRESA", codEmpresa), T("@FECHA", fecha), _
                P("@CODCENTRO", codCentro), P("@CODMONEDA", codMoneda), P("@COTIZACION1", cotizacion1), P("@COTIZACION2", cotizacion2), _
                P("@CODSUCURSAL", codSucursal), P("@CODUSUARIO", codUsuario), P("@CODCOMPROBANTE", codComprobante), P("@CODPROVEEDOR", codProveedor), _
                T("@NUMCOMPROBANTE", numComprobante), T("@NROTIMBRADO", timbrado)}
            Dim lineas As String = Detalle(detalleCompra, multiIva, parametros)
            Dim sql As String = "UPDATE CONCOMPRAS SET FECCOMPROBANTE = CONVERT(DATETIME, @FECHA, 103), CODCENTRO = @CODCENTRO, CODMONEDA = @CODMONEDA, " & _
                "COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, CODSUCURSAL = @CODSUCURSAL, CODUSUARIO = @CODUSUARIO, " & _
                "IMPORTEEXENTA = @IMPORTEEXENTA, IMPORTEGRABADA = @IMPORTEGRABADA, IMPORTEIVA = @IMPORTEIVA, IMPORTEBASEIMPO = @IMPORTEBASEIMPO, " & _
                "CODCOMPROBANTE = NULLIF(@CODCOMPROBANTE, 0), CODPROVEEDOR = NULLIF(@CODPROVEEDOR, 0), NUMCOMPROBANTE = @NUMCOMPROBANTE, NROTIMBRADO = @NROTIMBRADO, " & _
                "CUENTAD = @CUENTAD, COMENTARIOD = @COMENTARIOD, CUENTAH = @CUENTAH, COMENTARIOH = @COMENTARIOH, CODIVA = @CODIVA, CODTIPOGASTODET = @CODTIPOGASTODET, " & _
                "FECGRA = GETDATE() WHERE CODCONCOMPRA = @CODIGO AND CODEMPRESA = @CODEMPRESA " & _
                "DELETE FROM MAGICIVA WHERE CODCONCOMPRA = @CODIGO DELETE FROM CONCOMPRASDETALLE WHERE CODCONCOMPRA = @CODIGO" & lineas
            Return Grabar(sql, parametros.ToArray(), "LibroCompra", numero, fecha, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        ''' <summary>
        ''' Deletes a purchase with its lines and VAT.
        ''' </summary>
        Public Function Eliminar(ByVal codigo As Long, ByVal numero As String, ByVal fecha As String, ByVal codCentro As Long, ByVal codMoneda As String, _
                                 ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal detalleCompra As DataTable, ByVal codSucursal As Long, _
                                 ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
            Return Grabar("DELETE FROM MAGICIVA WHERE CODCONCOMPRA = @CODIGO DELETE FROM CONCOMPRASDETALLE WHERE CODCONCOMPRA = @CODIGO " & _
                "DELETE FROM CONCOMPRAS WHERE CODCONCOMPRA = @CODIGO AND CODEMPRESA = @CODEMPRESA", {P("@CODIGO", codigo), P("@CODEMPRESA", codEmpresa)}, _
                "LibroCompra", numero, fecha, 3, codUsuario, codEmpresa) IsNot Nothing
        End Function

        ''' <summary>
        ''' The purchases of the company in the period (CODCONCOMPRA) of one book: those with CODIVA in
        ''' the purchase book, those without it and with a debit account (CUENTAD) in the multi-VAT book.
        ''' </summary>
        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long, ByVal inicioPeriodo As String, ByVal finPeriodo As String, Optional ByVal multiIva As Boolean = False) As DataTable
            Return Consultar("SELECT CODCONCOMPRA FROM CONCOMPRAS WHERE CODIVA IS " & If(multiIva, "NULL AND CUENTAD IS NOT ", "NOT ") & "NULL AND " & Periodo & " ORDER BY CODCONCOMPRA", _
                T("@INICIO", inicioPeriodo), T("@FIN", finPeriodo), P("@CODEMPRESA", codEmpresa)).Tables(0)
        End Function

        ''' <summary>
        ''' The header of a purchase under the names the form binds (those of an entry): NUMASIENTO
        ''' is the purchase number and FECHAASIENTO its date; GENERADO is 1 once its entry was
        ''' generated, and MARCACIERRE is that entry's closing mark. Supplier and voucher type come
        ''' with their numbers and names, and with 0 as code when there is none.
        ''' </summary>
        Public Function DsRecorrerDescripcion(ByVal codigo As Object) As DataTable
            Return Consultar("SELECT C.CODCONCOMPRA, RTRIM(C.NUMCOMPRA) AS NUMASIENTO, CONVERT(VARCHAR(10), C.FECCOMPROBANTE, 103) AS FECHAASIENTO, " & _
                "C.CODCENTRO, RTRIM(CC.NUMCENTRO) AS NUMCENTRO, RTRIM(CC.DESCENTRO) AS DESCENTRO, C.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
                "RTRIM(M.DESMONEDA) AS DESMONEDA, C.CODSUCURSAL, C.COTIZACION1, C.COTIZACION2, " & _
                "CASE WHEN C.CODASIENTO IS NULL THEN 0 ELSE 1 END AS GENERADO, ISNULL(A.MARCACIERRE, 0) AS MARCACIERRE, " & _
                "ISNULL(C.CODPROVEEDOR, 0) AS CODPROVEEDOR, ISNULL(RTRIM(P.NUMPROVEEDOR), '') AS NUMPROVEEDOR, " & _
                "ISNULL(RTRIM(P.APELLIDO) + ' ' + RTRIM(P.NOMBRE), '') AS NOMPROVEEDOR, ISNULL(C.CODCOMPROBANTE, 0) AS CODCOMPROBANTE, " & _
                "ISNULL(RTRIM(TC.NUMTIPOCOMPRO), '') AS NUMTIPOCOMPRO, ISNULL(RTRIM(TC.DESCOMPROBANTE), '') AS DESCOMPROBANTE, " & _
                "ISNULL(RTRIM(C.NUMCOMPROBANTE), '') AS NUMCOMPROBANTE, ISNULL(RTRIM(C.NROTIMBRADO), '') AS NROTIMBRADO " & _
                "FROM CONCOMPRAS C LEFT OUTER JOIN CENTROCOSTO CC ON CC.CODCENTRO = C.CODCENTRO " & _
                "LEFT OUTER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA LEFT OUTER JOIN ASIENTOS A ON A.CODASIENTO = C.CODASIENTO " & _
                "LEFT OUTER JOIN PROVEEDOR P ON P.CODPROVEEDOR = C.CODPROVEEDOR LEFT OUTER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " & _
                "WHERE C.CODCONCOMPRA = @CODIGO", P("@CODIGO", codigo)).Tables(0)
        End Function

        ''' <summary>
        ''' The lines of a purchase in order as the form enters them: a debit line with its VAT (the
        ''' MAGICIVA row of the same rank among the debit lines) and its taxed amount with that VAT
        ''' again, and the purchase's expense type. A multi-VAT purchase, which has no lines, shows a debit
        ''' line on its debit account for each VAT row and one for its exempt amount, and its credit line.
        ''' </summary>
        Public Function DsRecorrerDetalle(ByVal codigo As Object) As DataTable
            Dim tabla As DataTable = Consultar("SELECT D.CONLINEA AS LIN, D.CODCONCOMPRA, D.CODPLANCUENTA, RTRIM(PL.NUMPLANCUENTA) AS NUMPLANCUENTA, " & _
                "RTRIM(PL.DESPLANCUENTA) AS DESPLANCUENTA, MI.CODIVA, ISNULL(RTRIM(I.NUMIVA), '') AS NUMIVA, ISNULL(D.IMPORTEEXENTO, 0) AS EXENTA, " & _
                "ISNULL(D.IMPORTENETOGRAVADO, 0) + ISNULL(MI.IMPUESTO, 0) AS GRAVADA, ISNULL(MI.IMPUESTO, 0) AS IVA, " & _
                "D.TIPOMOVIMIENTO, CASE D.TIPOMOVIMIENTO WHEN 0 THEN 'DEBE' ELSE 'HABER' END AS DESTIPOMOVIMIENTO, " & _
                "G.CODTIPOGASTODET AS CODTIPOGASTO, ISNULL(RTRIM(G.NUMTIPOGASTODET), '') AS NUMTIPOGASTO, ISNULL(RTRIM(G.DESTIPOGASTODET), '') AS DESTIPOGASTO, " & _
                "ISNULL(RTRIM(D.COMENTARIO), '') AS COMENTARIO FROM CONCOMPRASDETALLE D " & _
                "LEFT OUTER JOIN PLANCUENTAS PL ON PL.CODPLANCUENTA = D.CODPLANCUENTA " & _
                "LEFT OUTER JOIN MAGICIVA MI ON MI.CODCONCOMPRA = D.CODCONCOMPRA AND D.TIPOMOVIMIENTO = 0 " & _
                "AND (SELECT COUNT(*) FROM MAGICIVA M2 WHERE M2.CODCONCOMPRA = D.CODCONCOMPRA AND M2.CODMAGICIVA <= MI.CODMAGICIVA) = " & _
                "(SELECT COUNT(*) FROM CONCOMPRASDETALLE D2 WHERE D2.CODCONCOMPRA = D.CODCONCOMPRA AND D2.TIPOMOVIMIENTO = 0 AND D2.CONLINEA <= D.CONLINEA) " & _
                "LEFT OUTER JOIN IVA I ON I.CODIVA = MI.CODIVA " & _
                "LEFT OUTER JOIN CONCOMPRAS C ON C.CODCONCOMPRA = D.CODCONCOMPRA AND D.TIPOMOVIMIENTO = 0 " & _
                "LEFT OUTER JOIN TIPOGASTODET G ON G.CODTIPOGASTODET = C.CODTIPOGASTODET " & _
                "WHERE D.CODCONCOMPRA = @CODIGO ORDER BY D.CONLINEA", P("@CODIGO", codigo)).Tables(0)
            If tabla.Rows.Count > 0 Then Return tabla
            Return Consultar("SELECT L.LIN, L.CODCONCOMPRA, L.CUENTA AS CODPLANCUENTA, RTRIM(PL.NUMPLANCUENTA) AS NUMPLANCUENTA, RTRIM(PL.DESPLANCUENTA) AS DESPLANCUENTA, " & _
                "L.CODIVA, ISNULL(RTRIM(I.NUMIVA), '') AS NUMIVA, L.EXENTA, L.GRAVADA, L.IVA, L.TIPOMOVIMIENTO, CASE L.TIPOMOVIMIENTO WHEN 0 THEN 'DEBE' ELSE 'HABER' END AS DESTIPOMOVIMIENTO, " & _
                "G.CODTIPOGASTODET AS CODTIPOGASTO, ISNULL(RTRIM(G.NUMTIPOGASTODET), '') AS NUMTIPOGASTO, ISNULL(RTRIM(G.DESTIPOGASTODET), '') AS DESTIPOGASTO, ISNULL(RTRIM(L.COMENTARIO), '') AS COMENTARIO FROM (" & _
                "SELECT M.CODMAGICIVA AS LIN, C.CODCONCOMPRA, C.CUENTAD AS CUENTA, M.CODIVA, 0 AS EXENTA, M.IMPORTE AS GRAVADA, M.IMPUESTO AS IVA, 0 AS TIPOMOVIMIENTO, " & _
                "C.CODTIPOGASTODET, C.COMENTARIOD AS COMENTARIO FROM MAGICIVA M INNER JOIN CONCOMPRAS C ON C.CODCONCOMPRA = M.CODCONCOMPRA WHERE C.CODCONCOMPRA = @CODIGO " & _
                "UNION ALL SELECT 0, CODCONCOMPRA, CUENTAD, NULL, IMPORTEEXENTA, 0, 0, 0, CODTIPOGASTODET, COMENTARIOD FROM CONCOMPRAS WHERE CODCONCOMPRA = @CODIGO AND IMPORTEEXENTA <> 0 " & _
                "UNION ALL SELECT 0, CODCONCOMPRA, CUENTAH, NULL, IMPORTEEXENTA + IMPORTEGRABADA, 0, 0, 1, NULL, COMENTARIOH FROM CONCOMPRAS WHERE CODCONCOMPRA = @CODIGO) L " & _
                "LEFT OUTER JOIN PLANCUENTAS PL ON PL.CODPLANCUENTA = L.CUENTA LEFT OUTER JOIN IVA I ON I.CODIVA = L.CODIVA " & _
                "LEFT OUTER JOIN TIPOGASTODET G ON G.CODTIPOGASTODET = L.CODTIPOGASTODET ORDER BY L.TIPOMOVIMIENTO, L.LIN", P("@CODIGO", codigo)).Tables(0)
        End Function

        ''' <summary>
        ''' The highest purchase number of the company in the period, "0" when there is none.
        ''' </summary>
        Public Function UltimoNumero(ByVal codEmpresa As Long, ByVal inicioPeriodo As String, ByVal finPeriodo As String) As String
            Dim tabla As DataTable = Consultar("SELECT ISNULL(MAX(CAST(NUMCOMPRA AS NUMERIC(25))), 0) AS ULTIMO FROM CONCOMPRAS WHERE " & Periodo, _
                T("@INICIO", inicioPeriodo), T("@FIN", finPeriodo), P("@CODEMPRESA", codEmpresa)).Tables(0)
            Return CStr(tabla.Rows(0)("ULTIMO"))
        End Function

        ''' <summary>
        ''' Debit and credit totals and balance of an account in the period, as SentAsientos gives
        ''' them.
        ''' </summary>
        Public Function SaldoCuenta(ByVal codPlanCuenta As Long, ByVal inicioPeriodo As String, ByVal finPeriodo As String, ByVal codEmpresa As Long) As DataTable
            Return Consultar("SELECT ISNULL(TOTALDEUDOR, 0) AS TOTALDEUDOR, ISNULL(TOTALACREEDOR, 0) AS TOTALACREEDOR, ISNULL(SALDO, 0) AS SALDO " & _
                "FROM DBO.FNSALDOCUENTA(@CUENTA, @CODEMPRESA, CAST(@INICIO AS DATETIME), CAST(@FIN AS DATETIME))", _
                P("@CUENTA", codPlanCuenta), P("@CODEMPRESA", codEmpresa), T("@INICIO", inicioPeriodo), T("@FIN", finPeriodo)).Tables(0)
        End Function

        ''' <summary>
        ''' The VAT rates of the company, lowest first, for the line's combo box.
        ''' </summary>
        Public Function ComBoIVA(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODIVA, RTRIM(NUMIVA) AS NUMIVA, RTRIM(DESIVA) AS DESIVA, PORCENTAJEIVA FROM IVA WHERE CODEMPRESA = @CODEMPRESA " & _
                "ORDER BY PORCENTAJEIVA, CODIVA", P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
