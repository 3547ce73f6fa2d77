Imports System.Data.SqlClient
Imports System.Globalization
Imports SentDatos

Namespace SentLibroCompra

    ''' <summary>
    ''' The purchase book as form LibroCompra keeps it, in the shape of SentAsientos.Asientos: a
    ''' purchase is a CONCOMPRAS row without CODIVA (number, date, cost centre, currency and rates)
    ''' with its account lines in CONCOMPRASDETALLE (TIPOMOVIMIENTO 0 debit, 1 credit) and the VAT of
    ''' its debit lines in MAGICIVA, where the entry generation and the reports read them. The
    ''' header totals are those of the debit lines. Amounts in the detail come as the form shows
    ''' them (current culture), dates as dd/MM/yyyy text.
    ''' </summary>
    Public Class LibroCompra

        Private Const Periodo As String = "FECCOMPROBANTE BETWEEN CAST(@INICIO AS DATETIME) AND CAST(@FIN AS DATETIME) AND CODEMPRESA = @CODEMPRESA"

        Private Shared Function Importe(ByVal valor As Object) As Decimal
            If valor Is Nothing OrElse IsDBNull(valor) OrElse CStr(valor).Trim = "" Then Return 0
            Return Decimal.Parse(CStr(valor), NumberStyles.Number, CultureInfo.CurrentCulture)
        End Function

        ''' <summary>
        ''' The header totals (exempt, taxed, VAT) and the statements that store the lines and VAT
        ''' of detalle for the purchase in @CODIGO.
        ''' </summary>
        Private Shared Function Detalle(ByVal detalleCompra As DataTable, ByVal parametros As List(Of SqlParameter)) As String
            Dim sql As New System.Text.StringBuilder
            Dim exenta, gravada, iva As Decimal
            Dim linea As Integer = 0
            For Each fila As DataRow In detalleCompra.Rows
                If fila.RowState = DataRowState.Deleted Then Continue For
                linea += 1
                Dim tipo As Integer = CInt(Val("" & fila("TIPOMOVIMIENTO")))
                sql.Append(" INSERT INTO CONCOMPRASDETALLE(CODCONCOMPRA, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO, COMENTARIO)" & _
                    String.Format(" VALUES(@CODIGO, {0}, @CUENTA{0}, @EXENTA{0}, @GRAVADA{0}, @TIPO{0}, @COMENTARIO{0})", linea))
                ' A debit line keeps its taxed amount net of its VAT, which goes to MAGICIVA, as the entry generation debits them apart.
                parametros.AddRange({P("@CUENTA" & linea, fila("CODPLANCUENTA")), P("@EXENTA" & linea, Importe(fila("EXENTA"))), _
                    P("@GRAVADA" & linea, Importe(fila("GRAVADA")) - If(tipo = 0, Importe(fila("IVA")), 0)), P("@TIPO" & linea, tipo), T("@COMENTARIO" & linea, "" & fila("COMENTARIO"))})
                If tipo = 0 Then
                    exenta += Importe(fila("EXENTA"))
                    gravada += Importe(fila("GRAVADA"))
                    iva += Importe(fila("IVA"))
                    If Val("" & fila("CODIVA")) <> 0 Then
                        sql.Append(" INSERT INTO MAGICIVA(CODMAGICIVA, CODCONCOMPRA, CODIVA, IMPORTE, IMPUESTO)" & _
                            String.Format(" SELECT ISNULL(MAX(CODMAGICIVA), 0) + 1, @CODIGO, @CODIVA{0}, @GRAVADA{0}, @IVA{0} FROM MAGICIVA", linea))
                        parametros.AddRange({P("@CODIVA" & linea, fila("CODIVA")), P("@IVA" & linea, Importe(fila("IVA")))})
                    End If
                End If
            Next
            parametros.AddRange({P("@IMPORTEEXENTA", exenta), P("@IMPORTEGRABADA", gravada), P("@IMPORTEIVA", iva), P("@IMPORTEBASEIMPO", gravada - iva)})
            Return sql.ToString()
        End Function

        ''' <summary>
        ''' Saves a new purchase under the first number from numero up that the company has not used
        ''' in the period.
        ''' </summary>
        Public Function Insertar(ByVal numero As String, ByVal fecha As String, ByVal codCentro As Long, ByVal codMoneda As String, _
                                 ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal detalleCompra As DataTable, ByVal inicioPeriodo As String, _
                                 ByVal finPeriodo As String, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                                 Optional ByVal codComprobante As Long = 0, Optional ByVal codProveedor As Long = 0) As Boolean
            Dim parametros As New List(Of SqlParameter) From {P("@NUMERO", CLng(Val(numero))), T("@INICIO", inicioPeriodo), T("@FIN", finPeriodo), _
                P("@CODEMPRESA", codEmpresa), T("@FECHA", fecha), P("@CODCENTRO", codCentro), P("@CODMONEDA", codMoneda), _
                P("@COTIZACION1", cotizacion1), P("@COTIZACION2", cotizacion2), P("@CODSUCURSAL", codSucursal), P("@CODUSUARIO", codUsuario), _
                P("@CODCOMPROBANTE", codComprobante), P("@CODPROVEEDOR", codProveedor)}
            Dim lineas As String = Detalle(detalleCompra, parametros)
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(25), @NUMCOMPRA AS NUMERIC(25) " & _
                "SET @CODIGO = (SELECT ISNULL(MAX(CODCONCOMPRA), 0) + 1 FROM CONCOMPRAS) SET @NUMCOMPRA = @NUMERO " & _
                "WHILE EXISTS(SELECT CODCONCOMPRA FROM CONCOMPRAS WHERE RTRIM(NUMCOMPRA) = CAST(@NUMCOMPRA AS VARCHAR(25)) AND " & Periodo & ") " & _
                "SET @NUMCOMPRA = @NUMCOMPRA + 1 " & _
                "INSERT INTO CONCOMPRAS(CODCONCOMPRA, NUMCOMPRA, FECCOMPROBANTE, CODCENTRO, CODMONEDA, COTIZACION1, COTIZACION2, CODSUCURSAL, " & _
                "CODUSUARIO, CODEMPRESA, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO, ACCION, FECGRA, CODCOMPROBANTE, CODPROVEEDOR) " & _
                "VALUES(@CODIGO, CAST(@NUMCOMPRA AS VARCHAR(25)), CONVERT(DATETIME, @FECHA, 103), @CODCENTRO, @CODMONEDA, @COTIZACION1, @COTIZACION2, " & _
                "@CODSUCURSAL, @CODUSUARIO, @CODEMPRESA, @IMPORTEEXENTA, @IMPORTEGRABADA, @IMPORTEIVA, @IMPORTEBASEIMPO, 0, GETDATE(), NULLIF(@CODCOMPROBANTE, 0), NULLIF(@CODPROVEEDOR, 0))" & lineas & _
                " SELECT @CODIGO"
            Return Grabar(sql, parametros.ToArray(), "LibroCompra", numero, fecha, 1, codUsuario, codEmpresa) IsNot Nothing
        End Function

        ''' <summary>
        ''' Changes the header (not its number) and replaces the lines and VAT of a purchase.
        ''' </summary>
        Public Function Modificar(ByVal codigo As Long, ByVal numero As String, ByVal fecha As String, ByVal codCentro As Long, ByVal codMoneda As String, _
                                  ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal detalleCompra As DataTable, ByVal codSucursal As Long, _
                                  ByVal codUsuario As Long, ByVal codEmpresa As Long, Optional ByVal codComprobante As Long = 0, Optional ByVal codProveedor As Long = 0) As Boolean
            Dim parametros As New List(Of SqlParameter) From {P("@CODIGO", codigo), P("@CODEMPRESA", codEmpresa), T("@FECHA", fecha), _
                P("@CODCENTRO", codCentro), P("@CODMONEDA", codMoneda), P("@COTIZACION1", cotizacion1), P("@COTIZACION2", cotizacion2), _
                P("@CODSUCURSAL", codSucursal), P("@CODUSUARIO", codUsuario), P("@CODCOMPROBANTE", codComprobante), P("@CODPROVEEDOR", codProveedor)}
            Dim lineas As String = Detalle(detalleCompra, parametros)
            Dim sql As String = "UPDATE CONCOMPRAS SET FECCOMPROBANTE = CONVERT(DATETIME, @FECHA, 103), CODCENTRO = @CODCENTRO, CODMONEDA = @CODMONEDA, " & _
                "COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, CODSUCURSAL = @CODSUCURSAL, CODUSUARIO = @CODUSUARIO, " & _
                "IMPORTEEXENTA = @IMPORTEEXENTA, IMPORTEGRABADA = @IMPORTEGRABADA, IMPORTEIVA = @IMPORTEIVA, IMPORTEBASEIMPO = @IMPORTEBASEIMPO, " & _
                "CODCOMPROBANTE = NULLIF(@CODCOMPROBANTE, 0), CODPROVEEDOR = NULLIF(@CODPROVEEDOR, 0), FECGRA = GETDATE() WHERE CODCONCOMPRA = @CODIGO AND CODEMPRESA = @CODEMPRESA " & _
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
        ''' The purchases of the company in the period (CODCONCOMPRA).
        ''' </summary>
        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long, ByVal inicioPeriodo As String, ByVal finPeriodo As String) As DataTable
            Return Consultar("SELECT CODCONCOMPRA FROM CONCOMPRAS WHERE CODIVA IS NULL AND " & Periodo & " ORDER BY CODCONCOMPRA", _
                T("@INICIO", inicioPeriodo), T("@FIN", finPeriodo), P("@CODEMPRESA", codEmpresa)).Tables(0)
        End Function

        ''' <summary>
        ''' The header of a purchase under the names the form binds (those of an entry): NUMASIENTO
        ''' is the purchase number and FECHAASIENTO its date; GENERADO is 1 once its entry was
        ''' generated, and MARCACIERRE is that entry's closing mark.
        ''' </summary>
        Public Function DsRecorrerDescripcion(ByVal codigo As Object) As DataTable
            Return Consultar("SELECT C.CODCONCOMPRA, RTRIM(C.NUMCOMPRA) AS NUMASIENTO, CONVERT(VARCHAR(10), C.FECCOMPROBANTE, 103) AS FECHAASIENTO, " & _
                "C.CODCENTRO, RTRIM(CC.NUMCENTRO) AS NUMCENTRO, RTRIM(CC.DESCENTRO) AS DESCENTRO, C.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
                "RTRIM(M.DESMONEDA) AS DESMONEDA, C.CODSUCURSAL, C.COTIZACION1, C.COTIZACION2, " & _
                "CASE WHEN C.CODASIENTO IS NULL THEN 0 ELSE 1 END AS GENERADO, ISNULL(A.MARCACIERRE, 0) AS MARCACIERRE " & _
                "FROM CONCOMPRAS C LEFT OUTER JOIN CENTROCOSTO CC ON CC.CODCENTRO = C.CODCENTRO " & _
                "LEFT OUTER JOIN MONEDA M ON M.CODMONEDA = C.CODMONEDA LEFT OUTER JOIN ASIENTOS A ON A.CODASIENTO = C.CODASIENTO " & _
                "WHERE C.CODCONCOMPRA = @CODIGO", P("@CODIGO", codigo)).Tables(0)
        End Function

        ''' <summary>
        ''' The lines of a purchase in order, with their amounts also as DEBE or HABER by movement.
        ''' </summary>
        Public Function DsRecorrerDetalle(ByVal codigo As Object) As DataTable
            Return Consultar("SELECT D.CONLINEA AS LIN, D.CODCONCOMPRA, D.CODPLANCUENTA, RTRIM(PL.NUMPLANCUENTA) AS NUMPLANCUENTA, " & _
                "RTRIM(PL.DESPLANCUENTA) AS DESPLANCUENTA, ISNULL(D.IMPORTEEXENTO, 0) AS EXENTA, ISNULL(D.IMPORTENETOGRAVADO, 0) AS GRAVADA, " & _
                "D.TIPOMOVIMIENTO, CASE D.TIPOMOVIMIENTO WHEN 0 THEN 'DEBE' ELSE 'HABER' END AS DESTIPOMOVIMIENTO, " & _
                "CASE D.TIPOMOVIMIENTO WHEN 0 THEN ISNULL(D.IMPORTEEXENTO, 0) + ISNULL(D.IMPORTENETOGRAVADO, 0) ELSE 0 END AS DEBE, " & _
                "CASE D.TIPOMOVIMIENTO WHEN 0 THEN 0 ELSE ISNULL(D.IMPORTEEXENTO, 0) + ISNULL(D.IMPORTENETOGRAVADO, 0) END AS HABER, " & _
                "ISNULL(RTRIM(D.COMENTARIO), '') AS COMENTARIO FROM CONCOMPRASDETALLE D " & _
                "LEFT OUTER JOIN PLANCUENTAS PL ON PL.CODPLANCUENTA = D.CODPLANCUENTA WHERE D.CODCONCOMPRA = @CODIGO ORDER BY D.CONLINEA", _
                P("@CODIGO", codigo)).Tables(0)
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
