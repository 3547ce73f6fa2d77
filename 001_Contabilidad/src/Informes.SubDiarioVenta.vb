' Builds the dataset for a sales sub-journal report. It loads the report tables from the XML file
' at Direccion into the shared ds and adds one Cabecera row with company and filter data. It then
' reads the matching CONVENTAS sales and writes each one as journal-style Detalle rows: a debit
' for the total, credit lines for VAT, and a credit for the exempt amount plus the taxable base.
' When a sale's currency differs from MonInforme, amounts are converted by dividing by
' FactorCambio when it is nonzero, otherwise by the sale's COTIZACION2, or by the average
' COTIZACION3 when that is zero. The connection from ser.Abrir is used by both queries and closed
' at the end.
Imports System.Data.SqlClient
Imports BD

Partial Public Class Informes
#Region "Informes"

    ''' <summary>
    ''' Criterio picks the filter: 1 is a sale-number range plus a voucher-date range, 2 is a
    ''' voucher-date range, 3 is a recording-date range, and 4 is voucher dates plus
    ''' Codigo_De_Cliente. Nulo 1 keeps sales that have CODASIENTO, Nulo 2 keeps sales without it,
    ''' and any other value applies no filter. Ordenar 0 sorts by date then number, Ordenar 1 by
    ''' number then date, and any other value adds no ORDER BY.
    ''' </summary>
    Public Function InfSubDiarioVenta(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Criterio As Int16, ByVal Desde_Numero As Long, ByVal Hasta_Numero As Long, ByVal Desde_Fecha_Grabacion As String, ByVal Hasta_Fecha_Grabacion As String, ByVal Desde_Fecha_Comprobante As String, ByVal Hasta_Fecha_Comprobante As String, ByVal Codigo_De_Cliente As Long, ByVal Nulo As Integer, ByVal Ordenar As Integer, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0, Optional ByVal Redondeo As Integer = 0) As DataSet
        Dim LibVentas As New SentLibroVentasMultiCuentas.LibroVentasMC
        Dim Funcion As New Funcion.Funcion
        Dim TempDataSet As DataSet
        Dim tempCotizacion2 As Decimal
        Try
            TempDataSet = New DataSet
        Catch ex As Exception

        End Try

        ' ds is replaced on every call, and the code below assumes the XML at Direccion defines
        ' Cabecera and Detalle with every column written here.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        Dim Criterio_Fecha As String = ""
        ' RangoFecha is a shared field and is appended to with &= in cases 1 to 3, so it must be
        ' reset here or the previous call's text would stay in the COTIZACION3 subquery.
        RangoFecha = ""


        ' The connection stays open through both queries and is closed in the Finally blocks at
        ' the end of the method.
        cnn = ser.Abrir
        Dim dr As DataRow
        Dim counter As Long
        ' The range 0 To 0 runs the body exactly once, so the report gets a single Cabecera row.
        For counter = 0 To 0
            dr = ds.Tables("Cabecera").NewRow
            dr.Item("EmpCodigo") = EmpCodigo
            dr.Item("EmpDescripcion") = EmpDescripcion
            ' A non-numeric or zero title size falls back to 14. Val("abc") gives 0 and so 14,
            ' while Val("12pt") gives 12.
            If Val(Tamano_Titulo) = 0 Then
                Tamano_Titulo = 14
            End If
            dr.Item("Numero15") = Val(Tamano_Titulo)
            dr.Item("SucCodigo") = SucCodigo
            dr.Item("SucDescripcion") = SucDescripcion
            ' Criterio 4, and any value outside 1 to 3, leaves Criterio, Desde and Hasta unset in
            ' the header.
            Select Case Criterio
                Case 1
                    dr.Item("Criterio") = "Nro. de Venta"
                    dr.Item("Desde") = Desde_Numero
                    dr.Item("Hasta") = Hasta_Numero
                Case 2
                    dr.Item("Criterio") = "Fecha de Venta"
                    dr.Item("Desde") = Desde_Fecha_Comprobante
                    dr.Item("Hasta") = Hasta_Fecha_Comprobante
                Case 3
                    dr.Item("Criterio") = "Fecha de Grabación"
                    dr.Item("Desde") = Desde_Fecha_Grabacion
                    dr.Item("Hasta") = Hasta_Fecha_Grabacion
            End Select
            sql = ""
            ' Reads the taxpayer name and RUC for the company. If several rows match, the last one
            ' read wins. If none match, the EmpDescripcion passed in is kept and RUC stays unset.
            sql = " SELECT RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA, " _
            & " RTRIM(isnull(e.nomcontribuyente,   ''))   AS NOMCONTRIBUYENTE, " _
            & " RTRIM(isnull(e.ruccontribuyente,   ''))   AS RUCCONTRIBUYENTE, " _
            & " RTRIM(isnull(e.nomrepresentante,   ''))   AS NOMREPRESENTANTE, " _
            & " RTRIM(isnull(e.rucrepresentante,   ''))   AS RUCREPRESENTANTE, " _
            & " RTRIM(isnull(c.nomcontador,        ''))   AS NOMCONTADOR, " _
            & " RTRIM(isnull(c.ruccontador,        ''))   AS RUCONTADOR, " _
            & " RTRIM(isnull(c.formularionro,      ''))   AS FORMULARIONRO, " _
            & " RTRIM(isnull(c.nroorden2,          ''))   AS NROORDEN, " _
            & " RTRIM(isnull(c.inicio,             ''))   AS INICIO, " _
            & " RTRIM(isnull(c.fin,                ''))   AS FIN " _
            & " FROM empresa e, conparametro c " _
            & " WHERE e.codempresa =  c.codempresa " _
            & " AND e.codempresa = " & EmpCodigo & " "
            Try
                cmd = New SqlCommand(sql, cnn)
                dar = cmd.ExecuteReader
                Try
                    Do While dar.Read
                        ' Overwrites the EmpDescripcion parameter value that was written above
                        ' with the contributor name from the database.
                        dr.Item("EmpDescripcion") = dar.Item("NOMCONTRIBUYENTE")
                        dr.Item("RUC") = dar.Item("RUCCONTRIBUYENTE")
                    Loop
                    dar.Close()
                Catch ex As Exception

                End Try

            Catch ex As Exception

            End Try
            dr.Item("Numero10") = 0
            dr.Item("Numero11") = 0
            ' The header row is added only after the company lookup, so it carries the database
            ' name and RUC when they were found.
            ds.Tables("Cabecera").Rows.Add(dr)
        Next

        Dim linea As Long = 0


        ' Criterio_Fecha collects every filter plus the ORDER BY for the main query. RangoFecha
        ' holds only the date condition, for the COTIZACION3 average. A date d becomes "d
        ' 00:00:00.000" to "d 23:59:59.000", so the whole last day is included.
        Select Case Criterio

            Case 1
                ' Case 1 filters by number and also by voucher date, so callers must pass both
                ' ranges or no rows match.
                Criterio_Fecha = Criterio_Fecha & "  AND COM.NUMVENTA BETWEEN " & Desde_Numero & " AND " & Hasta_Numero & " "
                Desde_Fecha_Comprobante &= " 00:00:00.000"
                Hasta_Fecha_Comprobante &= " 23:59:59.000"
                Criterio_Fecha &= " AND COM.FECCOMPROBANTE BETWEEN @DesdeFechaComprobante AND @HastaFechaComprobante  "
                RangoFecha &= " AND COM.FECCOMPROBANTE BETWEEN @DesdeFechaComprobante AND @HastaFechaComprobante  "
            Case 2
                Desde_Fecha_Comprobante &= " 00:00:00.000"
                Hasta_Fecha_Comprobante &= " 23:59:59.000"
                Criterio_Fecha &= " AND COM.FECCOMPROBANTE BETWEEN @DesdeFechaComprobante AND @HastaFechaComprobante  "
                RangoFecha &= " AND COM.FECCOMPROBANTE BETWEEN @DesdeFechaComprobante AND @HastaFechaComprobante  "

            Case 3
                Desde_Fecha_Grabacion &= " 00:00:00.000"
                Hasta_Fecha_Grabacion &= " 23:59:59.000"
                Criterio_Fecha &= "  and COM.FECGRA between @DesdeFechaGrabacion and @HastaFechaGrabacion "
                RangoFecha &= "  and COM.FECGRA between @DesdeFechaGrabacion and @HastaFechaGrabacion "
            ' Only the upper date gets the end-of-day suffix here. The client filter goes into
            ' Criterio_Fecha but not into RangoFecha, which is assigned with = rather than
            ' appended. The average rate therefore covers all clients in the date range.
            Case 4
                Hasta_Fecha_Comprobante &= " 23:59:59.000"
                Criterio_Fecha &= "  AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFechaComprobante AS DATETIME)) AND (cast(@HastaFechaComprobante AS DATETIME)) AND COM.CODCLIENTE =  " & Codigo_De_Cliente & ""
                RangoFecha = " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFechaComprobante AS DATETIME)) AND (cast(@HastaFechaComprobante AS DATETIME)) "
        End Select

        Select Case Nulo
            Case 1
                Criterio_Fecha &= " AND COM.CODASIENTO IS NOT NULL "
            Case 2
                Criterio_Fecha &= " AND COM.CODASIENTO IS NULL "
        End Select

        ' Each range filter applies only when both bounds are nonzero; if either bound is 0, that
        ' dimension is not filtered.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            Criterio_Fecha &= " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If

        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            Criterio_Fecha &= " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If

        ' The ORDER BY must be appended last, because Criterio_Fecha is concatenated onto the end
        ' of the WHERE clause below.
        Select Case Ordenar
            Case 0
                Criterio_Fecha &= " ORDER BY COM.FECCOMPROBANTE, COM.NUMVENTA "
            Case 1
                Criterio_Fecha &= " ORDER BY COM.NUMVENTA, COM.FECCOMPROBANTE "
        End Select

        sql = ""

        ' Per sale, IMPORTED is exempt plus base plus IVA, IMPORTEH is exempt plus base, and the
        ' INF columns are the same sums times COTIZACION1. For exempt 100, base 200, IVA 20 and
        ' COTIZACION1 5: IMPORTED is 320, IMPORTEDINF 1600, IMPORTEHINF 1500 and IMPORTEIVAINF
        ' 100. COTIZACION3 averages COTIZACION2 over the company's sales in RangoFecha only,
        ' ignoring the Nulo, cost-center, branch and client filters.
        sql = " SELECT COM.NUMCOMPROBANTE, COM.FECCOMPROBANTE, COM.CODCONVENTAS, COM.NUMVENTA, COM.CODIVA,  COM.CUENTAD, " _
        & "	RTRIM((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAD)) AS NUMPLANCUENTAD, " _
        & "	RTRIM((SELECT PLA.DESPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAD)) AS DESPLANCUENTAD,  " _
        & "	(COM.IMPORTEEXENTA + COM.IMPORTEBASEIMPO + COM.IMPORTEIVA) AS IMPORTED, " _
        & "	((COM.IMPORTEEXENTA * COM.COTIZACION1) + (COM.IMPORTEBASEIMPO * COM.COTIZACION1) + (COM.IMPORTEIVA * COM.COTIZACION1)) AS IMPORTEDINF, " _
        & "	RTRIM(COM.COMENTARIOD) AS COMENTARIOD, ((COM.IMPORTEEXENTA * COM.COTIZACION1) + (COM.IMPORTEBASEIMPO * COM.COTIZACION1)) AS IMPORTEHINF, " _
        & "	 COM.CUENTAI, " _
        & "	RTRIM((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAI)) AS NUMPLANCUENTAI, " _
        & "	RTRIM((SELECT PLA.DESPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAI)) AS DESPLANCUENTAI,  " _
        & "	 COM.IMPORTEIVA,  COM.IMPORTEIVA * COM.COTIZACION1 AS IMPORTEIVAINF, " _
        & "	 ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, ISNULL (COM.CODMONEDA,0) AS CODMONEDA,  " _
        & "	 ISNULL ((select AVG (com.cotizacion2)   FROM CONVENTAS COM   " _
        & "	 WHERE COM.CODEMPRESA = " & EmpCodigo & "  " & RangoFecha & "  ),0) AS COTIZACION3 , " _
        & "	 COM.CUENTAH, " _
        & "	RTRIM((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAH)) AS NUMPLANCUENTAH, " _
        & "	RTRIM((SELECT PLA.DESPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAH)) AS DESPLANCUENTAH,  " _
        & "	 (COM.IMPORTEEXENTA  + COM.IMPORTEBASEIMPO) AS IMPORTEH, " _
        & "	 RTRIM(COM.COMENTARIOH) AS COMENTARIOH  " _
        & "	FROM CONVENTAS COM   " _
        & "	WHERE COM.CODEMPRESA = " & EmpCodigo & " "

        sql = sql & Criterio_Fecha
        Try
            cmd = New SqlCommand(sql, cnn)
            ' All four parameters are always bound, so whichever pair the criterion text and the
            ' COTIZACION3 subquery reference is defined. They are sent as VarChar, so the
            ' comparison with the date columns relies on SQL Server converting the text.
            cmd.Parameters.Add("@DesdeFechaComprobante", SqlDbType.VarChar).Value = If(Desde_Fecha_Comprobante, "")
            cmd.Parameters.Add("@HastaFechaComprobante", SqlDbType.VarChar).Value = If(Hasta_Fecha_Comprobante, "")
            cmd.Parameters.Add("@DesdeFechaGrabacion", SqlDbType.VarChar).Value = If(Desde_Fecha_Grabacion, "")
            cmd.Parameters.Add("@HastaFechaGrabacion", SqlDbType.VarChar).Value = If(Hasta_Fecha_Grabacion, "")
            dar = cmd.ExecuteReader
            Try
                ' linea numbers the Detalle rows across the whole report, not per sale. In a sale
                ' with one VAT line, the rows get 1, 2 and 3, and the next sale starts at 4
                ' because of the increment at the top of the loop.
                linea = 0
                Do While (dar.Read)
                    linea = linea + 1

                    dr = ds.Tables("Detalle").NewRow

                    dr.Item("Fecha") = dar.Item("FECCOMPROBANTE")
                    dr.Item("NroAsiento") = dar.Item("NUMVENTA")
                    dr.Item("Linea") = linea
                    dr.Item("Codigo") = dar.Item("numplancuentad")
                    dr.Item("Descripcion") = dar.Item("desplancuentad")
                    dr.Item("DetalleAsiento") = dar.Item("comentariod")
                    dr.Item("Haber") = 0

                    ' Debit line. In the sale's own currency, IMPORTED is used as is. Otherwise
                    ' IMPORTEDINF is divided by FactorCambio: 1600 with FactorCambio 4 gives 400.
                    If FactorCambio <> 0 Then
                        If MonInforme = dar.Item("CODMONEDA") Then
                            dr.Item("Debito") = dar.Item("imported")
                        Else
                            aux.Text = 0
                            aux.Text = dar.Item("IMPORTEDINF")
                            aux.TextoSQL(aux.Text)
                            dr.Item("Debito") = aux.Text / FactorCambio
                        End If
                    Else
                        tempCODMONEDA = dar.Item("CODMONEDA")
                        tempCotizacion2 = dar.Item("COTIZACION2")
                        ' With no fixed factor, the divisor is the sale's COTIZACION2, or the
                        ' period average COTIZACION3 when the sale stores 0. With IMPORTEDINF
                        ' 1600, COTIZACION2 0 and COTIZACION3 8, the debit is 200.
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = dar.Item("cotizacion3")
                        End If

                        If MonInforme = dar.Item("CODMONEDA") Then
                            dr.Item("Debito") = dar.Item("imported")
                        Else
                            aux.Text = 0
                            aux.Text = dar.Item("IMPORTEDINF")
                            aux.TextoSQL(aux.Text)
                            dr.Item("Debito") = aux.Text / tempCotizacion2
                        End If
                    End If

                    ds.Tables("Detalle").Rows.Add(dr)
                    ' Increments after the debit row so the first credit line gets the next
                    ' number.
                    linea = linea + 1

                    ' A null CODIVA sends the sale down the multi-rate path. Each row that
                    ' LibVentas.DsRecorrerDescripcionMIVA returns for CODCONVENTAS becomes one
                    ' credit line, using that row's account and Impuesto.
                    If IsDBNull(dar.Item("CODIVA")) Then
                        TempDataSet = LibVentas.DsRecorrerDescripcionMIVA("", dar.Item("CODCONVENTAS"))

                        For cont As Decimal = 0 To TempDataSet.Tables("Table").Rows.Count - 1
                            Dim Importe As String = TempDataSet.Tables("Table").Rows(cont).Item("Importe")
                            Dim Impuesto As String = TempDataSet.Tables("Table").Rows(cont).Item("Impuesto")
                            Dim codiva As String = TempDataSet.Tables("Table").Rows(cont).Item("codiva")
                            Dim NumIVA As String = TempDataSet.Tables("Table").Rows(cont).Item("NumIVA")
                            Dim DesIVA As String = TempDataSet.Tables("Table").Rows(cont).Item("DesIVA")
                            Dim CuentaDebe As String = TempDataSet.Tables("Table").Rows(cont).Item("CuentaDebe")
                            Dim CuentaHaber As String = TempDataSet.Tables("Table").Rows(cont).Item("CuentaHaber")

                            dr = ds.Tables("Detalle").NewRow

                            dr.Item("Fecha") = dar.Item("FECCOMPROBANTE")
                            dr.Item("NroAsiento") = dar.Item("NUMVENTA")
                            dr.Item("Linea") = linea
                            dr.Item("Codigo") = TempDataSet.Tables("Table").Rows(cont).Item("NUMPLANCUENTAH")
                            dr.Item("Descripcion") = TempDataSet.Tables("Table").Rows(cont).Item("DESPLANCUENTAH")
                            dr.Item("DetalleAsiento") = dar.Item("comentariod")
                            dr.Item("Debito") = 0

                            ' Impuesto is in the sale's currency. The query gives no INF value for
                            ' it, so the conversion multiplies it by the sale's COTIZACION1 before
                            ' dividing.
                            Dim monto As Decimal = CDec(TempDataSet.Tables("Table").Rows(cont).Item("Impuesto"))

                            If FactorCambio <> 0 Then
                                If MonInforme = dar.Item("CODMONEDA") Then
                                    dr.Item("Haber") = monto
                                Else
                                    aux.Text = 0
                                    aux.Text = monto * dar.Item("COTIZACION1")
                                    aux.TextoSQL(aux.Text)
                                    dr.Item("Haber") = aux.Text / FactorCambio
                                End If
                            Else
                                tempCODMONEDA = dar.Item("CODMONEDA")
                                tempCotizacion2 = dar.Item("COTIZACION2")
                                If tempCotizacion2 = 0 Then
                                    tempCotizacion2 = dar.Item("cotizacion3")
                                End If

                                If MonInforme = dar.Item("CODMONEDA") Then
                                    dr.Item("Haber") = monto
                                Else
                                    aux.Text = 0
                                    aux.Text = monto * dar.Item("COTIZACION1")
                                    aux.TextoSQL(aux.Text)
                                    dr.Item("Haber") = aux.Text / tempCotizacion2
                                End If
                            End If

                            linea = linea + 1
                            ds.Tables("Detalle").Rows.Add(dr)
                        Next
                    Else
                        ' Single-rate sale: a VAT credit line is written only when IMPORTEIVA is
                        ' nonzero, so sales without VAT get just the debit line and the base line.
                        If Not dar.Item("importeiva") = 0 Then
                            dr = ds.Tables("Detalle").NewRow

                            dr.Item("Fecha") = dar.Item("FECCOMPROBANTE")
                            dr.Item("NroAsiento") = dar.Item("NUMVENTA")
                            dr.Item("Linea") = linea
                            dr.Item("Codigo") = dar.Item("numplancuentai")
                            dr.Item("Descripcion") = dar.Item("desplancuentai")
                            dr.Item("DetalleAsiento") = dar.Item("comentariod")
                            dr.Item("Debito") = 0

                            If FactorCambio <> 0 Then
                                If MonInforme = dar.Item("CODMONEDA") Then
                                    dr.Item("Haber") = dar.Item("importeiva")
                                Else
                                    aux.Text = 0
                                    aux.Text = dar.Item("IMPORTEIVAINF")
                                    aux.TextoSQL(aux.Text)
                                    dr.Item("Haber") = aux.Text / FactorCambio
                                End If
                            Else
                                tempCODMONEDA = dar.Item("CODMONEDA")
                                tempCotizacion2 = dar.Item("COTIZACION2")
                                If tempCotizacion2 = 0 Then
                                    tempCotizacion2 = dar.Item("cotizacion3")
                                End If

                                If MonInforme = dar.Item("CODMONEDA") Then
                                    dr.Item("Haber") = dar.Item("importeiva")
                                Else
                                    aux.Text = 0
                                    aux.Text = dar.Item("IMPORTEIVAINF")
                                    aux.TextoSQL(aux.Text)
                                    dr.Item("Haber") = aux.Text / tempCotizacion2
                                End If
                            End If

                            ds.Tables("Detalle").Rows.Add(dr)
                            linea = linea + 1
                        End If
                    End If

                    ' The exempt-plus-base credit line is always written, even when that amount is
                    ' zero. For the 100/200/20 example, the credits 20 and 300 balance the debit
                    ' 320.
                    dr = ds.Tables("Detalle").NewRow

                    dr.Item("Fecha") = dar.Item("FECCOMPROBANTE")
                    dr.Item("NroAsiento") = dar.Item("NUMVENTA")
                    dr.Item("Linea") = linea
                    dr.Item("Codigo") = dar.Item("numplancuentah")
                    dr.Item("Descripcion") = dar.Item("desplancuentah")
                    dr.Item("DetalleAsiento") = dar.Item("comentarioh")
                    dr.Item("Debito") = 0

                    If FactorCambio <> 0 Then
                        If MonInforme = dar.Item("CODMONEDA") Then
                            dr.Item("Haber") = dar.Item("importeh")
                        Else
                            aux.Text = 0
                            aux.Text = dar.Item("IMPORTEHINF")
                            aux.TextoSQL(aux.Text)
                            dr.Item("Haber") = aux.Text / FactorCambio
                        End If
                    Else
                        tempCODMONEDA = dar.Item("CODMONEDA")
                        tempCotizacion2 = dar.Item("COTIZACION2")
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = dar.Item("cotizacion3")
                        End If

                        If MonInforme = dar.Item("CODMONEDA") Then
                            dr.Item("Haber") = dar.Item("importeh")
                        Else
                            aux.Text = 0
                            aux.Text = dar.Item("IMPORTEHINF")
                            aux.TextoSQL(aux.Text)
                            dr.Item("Haber") = aux.Text / tempCotizacion2
                        End If
                    End If

                    ' linea is not incremented after this row; the increment at the top of the
                    ' next iteration supplies the next number.
                    ds.Tables("Detalle").Rows.Add(dr)
                Loop
            Catch ex As Exception

            Finally
                ' Closes the reader and connection whether the rows were read fully or the loop
                ' threw.
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            ' Handles the case where the command or ExecuteReader threw before the inner Try,
            ' which would leave the connection open.
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try
        ' Returns the shared ds itself. The next call disposes it and assigns a new DataSet to ds.
        Return ds
    End Function
#End Region
End Class
