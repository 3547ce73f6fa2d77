' Builds the purchase sub-journal report as a DataSet. It loads an empty report layout from an XML
' file, adds one Cabecera row with company, branch, title size and the chosen filter, then turns
' each matching CONCOMPRAS purchase into Detalle journal lines. Both queries run on one connection
' taken from ser.Abrir, which the Finally blocks at the end close. The method relies on fields
' kept outside it (ds, cnn, cmd, dar, sql, RangoFecha, aux, tempCODMONEDA), so ds and RangoFecha
' are reset at the start of each call. The filter text is gathered in Condicion in a fixed order
' so that the ORDER BY clause lands last.
Imports System.Data.SqlClient
Partial Public Class Informes

    ''' <summary>
    ''' Criterio picks the main filter: 1 is purchase number, 2 is voucher date, 3 is recording date
    ''' and 4 is supplier within voucher dates. Nulo and Filtro_No_Generar narrow the rows further,
    ''' and Ordenar sorts them. When a purchase's currency differs from MonInforme, amounts are
    ''' divided by FactorCambio if it is not 0, otherwise by the purchase's own rate.
    ''' </summary>
    Public Function InfSubDiarioCompra(ByVal Direccion As String, _
                                           ByVal EmpCodigo As Long, _
                                           ByVal EmpDescripcion As String, _
                                           ByVal SucCodigo As Long, _
                                           ByVal SucDescripcion As String, _
                                           ByVal Criterio As Int16, _
                                           ByVal Desde_Numero As Long, _
                                           ByVal Hasta_Numero As Long, _
                                           ByVal Desde_Fecha_Grabacion As String, _
                                           ByVal Hasta_Fecha_Grabacion As String, _
                                           ByVal Desde_Fecha_Comprobante As String, _
                                           ByVal Hasta_Fecha_Comprobante As String, _
                                           ByVal Codigo_De_Proveedor As Long, _
                                           ByVal Nulo As Integer, _
                                           ByVal Ordenar As Integer, _
                                           ByVal Filtro_No_Generar As Integer, _
                                           ByVal Mostrar_Marca_No_Generar As Boolean, _
                                           ByVal Desde_Centro_De_Costos As Long, _
                                           ByVal Hasta_Centro_De_Costos As Long, _
                                           ByVal Desde_Sucursal As Long, _
                                           ByVal Hasta_Sucursal As Long, _
                                           ByVal Tamano_Titulo As String, _
                                           Optional ByVal FactorCambio As Integer = 0, _
                                           Optional ByVal MonInforme As Integer = 1, _
                                           Optional ByVal MonPrincipal As Integer = 0, _
                                           Optional ByVal MonSecundaria As Integer = 0, _
                                           Optional ByVal Redondeo As Integer = 0) As DataSet

        ' LibCompras supplies the per-rate VAT breakdown for purchases whose CODIVA is null, used
        ' in the Detalle loop.
        Dim LibCompras As SentLibroComprasMultiCuentas.LibroComprasMultiCuentas = New SentLibroComprasMultiCuentas.LibroComprasMultiCuentas
        Dim Func As New Funcion.Funcion
        ' Divisor used when FactorCambio is 0; it is reloaded from the current purchase row before
        ' every converted line.
        Dim tempCotizacion2 As Decimal

        Try
            Dim dsMIVA As New DataSet
        Catch ex As Exception
        End Try

        ' ds is a field, so the DataSet returned by the previous call is disposed here and
        ' replaced. Callers must not keep using an earlier result after calling again. ReadXml
        ' must load a layout with the Cabecera and Detalle tables filled below.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        Dim Condicion As String = ""
        ' RangoFecha is also a field, and clearing it keeps a date range from an earlier call out
        ' of the COTIZACION3 subquery.
        RangoFecha = ""

        ' This connection serves both the header query and the purchase query and stays open until
        ' the Finally blocks at the end.
        cnn = ser.Abrir

        ' Runs exactly once, producing the single Cabecera row.
        For X As Long = 0 To 0

            Dim dr As DataRow = ds.Tables("Cabecera").NewRow
            dr("EmpCodigo") = EmpCodigo
            dr("EmpDescripcion") = EmpDescripcion

            'Tamaño del Titulo
            If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14

            ' Val reads leading digits, so "16pt" stores 16. An empty or non-numeric title size
            ' has already been replaced by 14 above.
            dr("Numero15") = Val(Tamano_Titulo)
            dr("SucCodigo") = SucCodigo
            dr("SucDescripcion") = SucDescripcion

            ' Desde and Hasta only record the range for display, and the real filter is built
            ' later from the same Criterio. Criterio 4 shows the voucher-date range, not the
            ' supplier code. Values outside 1 to 4 leave Criterio, Desde and Hasta unset.
            Select Case Criterio

                Case 1
                    dr("Criterio") = "Nro. de Compra"
                    dr("Desde") = Desde_Numero
                    dr("Hasta") = Hasta_Numero
                Case 2
                    dr("Criterio") = "Fecha de Compra"
                    dr("Desde") = Desde_Fecha_Comprobante
                    dr("Hasta") = Hasta_Fecha_Comprobante
                Case 3
                    dr("Criterio") = "Fecha de Grabación"
                    dr("Desde") = Desde_Fecha_Grabacion
                    dr("Hasta") = Hasta_Fecha_Grabacion
                Case 4
                    dr("Criterio") = "Proveedor"
                    dr("Desde") = Desde_Fecha_Comprobante
                    dr("Hasta") = Hasta_Fecha_Comprobante

            End Select

            sql = ""

            ' Joins company and accounting-parameter rows on codempresa, but only NOMCONTRIBUYENTE
            ' and RUCCONTRIBUYENTE are read back.
            sql = " SELECT 								                                 " & _
                  " RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,	     " & _
                  " RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 " & _
                  " RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE,	 " & _
                  " RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE,	 " & _
                  " RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE,	 " & _
                  " RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     " & _
                  " RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	     " & _
                  " RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 " & _
                  " RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,	     	 " & _
                  " RTRIM(isnull(c.inicio,	        ''))	    AS INICIO,		     	 " & _
                  " RTRIM(isnull(c.fin,	        ''))       AS FIN   			     	 " & _
                  " FROM empresa e, conparametro c                      			     	 " & _
                  " WHERE e.codempresa =  c.codempresa               				     	 " & _
                  " AND e.codempresa = " & EmpCodigo & "													     "

            ' Any failure of this lookup is ignored and the header row is still added. If the
            ' company has no row, EmpDescripcion keeps the value passed in and RUC stays unset. If
            ' there are several rows, the last one wins.
            Try

                cmd = New SqlCommand(sql, cnn)
                dar = cmd.ExecuteReader
                Try

                    While dar.Read()

                        dr("EmpDescripcion") = dar("NOMCONTRIBUYENTE")
                        dr("RUC") = dar("RUCCONTRIBUYENTE")

                    End While
                    dar.Close()

                Catch
                End Try
            Catch
            End Try

            dr("Numero10") = 0
            dr("Numero11") = 0
            ds.Tables("Cabecera").Rows.Add(dr)
        Next

        Dim contador As Long = 0

        ' Each case fills two strings. Condicion filters the listed rows, and RangoFecha holds
        ' only the date part so the COTIZACION3 average covers the same period. Criterio 1 applies
        ' the voucher-date range as well as the number range. Criterio 4 adds the supplier to
        ' Condicion but not to RangoFecha, so the average covers all suppliers in that period. Any
        ' other Criterio adds no filter, and the average then spans all the company's purchases.
        Select Case Criterio
            Case 1
                'NUMERO
                Condicion += "  AND COM.NUMCOMPRA BETWEEN " & Desde_Numero & " AND " & Hasta_Numero & " "

                ' The stored date is converted with style 103 (dd/mm/yyyy), while the parameters
                ' are cast without a style, so the server's date-format settings decide how their
                ' text is read.
                Condicion += " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFechaComprobante AS DATETIME)) AND (cast(@HastaFechaComprobante AS DATETIME)) "
                RangoFecha = RangoFecha & " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFechaComprobante AS DATETIME)) AND (cast(@HastaFechaComprobante AS DATETIME)) "

            Case 2
                'FECHA Comprobante

                Condicion += " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFechaComprobante AS DATETIME)) AND (cast(@HastaFechaComprobante AS DATETIME)) "
                RangoFecha = RangoFecha & " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFechaComprobante AS DATETIME)) AND (cast(@HastaFechaComprobante AS DATETIME)) "

            Case 3
                'FECHA GRABACION

                Condicion += " AND CONVERT(DATETIME, COM.FECGRA, 103) BETWEEN (CAST(@DesdeFechaGrabacion AS DATETIME)) AND (CAST(@HastaFechaGrabacion AS DATETIME)) "
                RangoFecha = RangoFecha & " AND CONVERT(DATETIME, COM.FECGRA, 103) BETWEEN (CAST(@DesdeFechaGrabacion AS DATETIME)) AND (CAST(@HastaFechaGrabacion AS DATETIME)) "

            Case 4

                Condicion += "  AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFechaComprobante AS DATETIME)) AND (cast(@HastaFechaComprobante AS DATETIME)) AND COM.CODPROVEEDOR =  " & Codigo_De_Proveedor & ""
                RangoFecha = " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFechaComprobante AS DATETIME)) AND (cast(@HastaFechaComprobante AS DATETIME)) "
        End Select

        sql = ""
        ' COTIZACION3 is the average COTIZACION2 of all the company's purchases in the date range,
        ' the same on every row. It is the fallback rate when a purchase has none.
        sql = " SELECT COM.NUMCOMPROBANTE, CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
              " COM.CODCONCOMPRA, COM.NUMCOMPRA, COM.CODIVA, " & _
              " COM.CUENTAD, RTRIM((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAD)) AS NUMPLANCUENTAD, " & _
              " RTRIM((SELECT PLA.DESPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAD)) AS DESPLANCUENTAD, " & _
              "  (COM.IMPORTEEXENTA  + COM.IMPORTEBASEIMPO) AS IMPORTED,  RTRIM(COM.COMENTARIOD) AS COMENTARIOD, " & _
              " COM.CUENTAI, RTRIM((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAI)) AS NUMPLANCUENTAI, " & _
              " RTRIM((SELECT PLA.DESPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAI)) AS DESPLANCUENTAI, " & _
              " COM.IMPORTEIVA, COM.IMPORTEIVA * COM.COTIZACION1 AS IMPORTEIVAINF, " & _
              " ISNULL ((select AVG (com.cotizacion2)  " & _
              " FROM CONCOMPRAS COM " & _
              " WHERE COM.CODEMPRESA = " & EmpCodigo & " " & RangoFecha & " ),0) AS COTIZACION3 , " & _
              " ((COM.IMPORTEEXENTA * COM.COTIZACION1) + (COM.IMPORTEBASEIMPO * COM.COTIZACION1) + (COM.IMPORTEIVA * COM.COTIZACION1)) AS IMPORTEHINF, " & _
              " ((COM.IMPORTEEXENTA * COM.COTIZACION1)  + (COM.COTIZACION1 * COM.IMPORTEBASEIMPO)) AS IMPORTEDINF, " & _
              " ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, " & _
              " ISNULL (COM.CODMONEDA,0) AS CODMONEDA, " & _
              " COM.CUENTAH, RTRIM((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAH)) AS NUMPLANCUENTAH, " & _
              " RTRIM((SELECT PLA.DESPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAH)) AS DESPLANCUENTAH, " & _
              " (COM.IMPORTEEXENTA + COM.IMPORTEBASEIMPO + COM.IMPORTEIVA) AS IMPORTEH, RTRIM(COM.COMENTARIOH) AS COMENTARIOH " & _
              " FROM CONCOMPRAS COM " & _
              " WHERE COM.CODEMPRESA = " & EmpCodigo & ""

        ' Nulo 1 keeps purchases with CODASIENTO set and 2 keeps those without it. Any other value
        ' keeps both.
        Select Case Nulo
            Case 1
                Condicion += " AND COM.CODASIENTO IS NOT NULL "
            Case 2
                Condicion += " AND COM.CODASIENTO IS NULL "
        End Select

        ' Case 1 is empty, so 1 and any value outside 1 to 3 apply no ACCION filter. Case 2 keeps
        ' ACCION 1 or 2, and case 3 keeps ACCION 0.
        Select Case Filtro_No_Generar
            Case 1
            Case 2
                '1 = Generar o  2 = Generar 
                Condicion += " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
            Case 3
                '3 = No Generar
                Condicion += " AND COM.ACCION = 0 "
        End Select

        ' The range applies only when both bounds are non-zero, so a range of 0 to 50 adds no
        ' cost-centre filter at all.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            Condicion = Condicion & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If

        ' The branch range follows the same rule: 3 to 3 restricts to branch 3, while 0 to 3 is
        ' ignored.
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            Condicion = Condicion & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If

        ' ORDER BY must be the final clause, so it is appended after every filter. NUMCOMPRA is
        ' converted to NUMERIC so 9 sorts before 10. Ordenar values other than 0 or 1 leave the
        ' order unspecified.
        Select Case Ordenar
            Case 0
                'Fecha
                Condicion += " ORDER BY CONVERT(datetime, COM.FECCOMPROBANTE, 103), COM.NUMCOMPRA "
            Case 1
                'Numero
                Condicion += " ORDER BY CONVERT(NUMERIC, COM.NUMCOMPRA), CONVERT(datetime, COM.FECCOMPROBANTE, 103) "
        End Select

        'Leer ConCompras
        Try
            sql += Condicion
            cmd = New SqlCommand(sql, cnn)
            ' All four parameters are added on every call, because Condicion and the COTIZACION3
            ' subquery may reference either pair. A Nothing date is sent as an empty string so
            ' each parameter carries a value.
            cmd.Parameters.AddWithValue("@DesdeFechaComprobante", If(Desde_Fecha_Comprobante, String.Empty))
            cmd.Parameters.AddWithValue("@HastaFechaComprobante", If(Hasta_Fecha_Comprobante, String.Empty))
            cmd.Parameters.AddWithValue("@DesdeFechaGrabacion", If(Desde_Fecha_Grabacion, String.Empty))
            cmd.Parameters.AddWithValue("@HastaFechaGrabacion", If(Hasta_Fecha_Grabacion, String.Empty))
            dar = cmd.ExecuteReader
            Try

                contador = 0
                While dar.Read()

                    contador = contador + 1

                    ' The first line of every purchase is a debit to CUENTAD for the exempt plus
                    ' taxable amount, with Haber 0.
                    Dim dr6 As DataRow = ds.Tables("Detalle").NewRow
                    dr6("Fecha") = dar("FECCOMPROBANTE")
                    dr6("NroAsiento") = dar("NUMCOMPRA")

                    dr6("Linea") = contador
                    dr6("Codigo") = dar("numplancuentad")
                    dr6("Descripcion") = dar("desplancuentad")
                    dr6("DetalleAsiento") = dar("comentariod")
                    dr6("Haber") = 0

                    ' The conversion rule repeats on every line below. A purchase in MonInforme's
                    ' currency uses the raw amount. Otherwise the COTIZACION1-scaled amount is
                    ' divided by FactorCambio when it is non-zero, so IMPORTEDINF 7,000,000 with
                    ' FactorCambio 7000 gives 1000.
                    If FactorCambio <> 0 Then
                        If MonInforme = dar("CODMONEDA") Then
                            dr6("Debito") = dar("imported")
                        Else
                            ' aux is reset, loaded with the scaled amount and passed through
                            ' TextoSQL before CDbl reads aux.Text back. The same three steps recur
                            ' on every converted line.
                            aux.Text = 0
                            aux.Text = dar("IMPORTEDINF")
                            aux.TextoSQL(aux.Text)
                            dr6("Debito") = CDbl(aux.Text) / FactorCambio
                        End If

                    Else
                        ' Without FactorCambio the divisor comes from the purchase row. For
                        ' example, IMPORTEDINF 7,000,000 over COTIZACION2 5 gives 1,400,000.
                        tempCODMONEDA = dar("CODMONEDA")
                        ' COTIZACION2 comes back as 0 when the purchase has no rate, and then the
                        ' period average COTIZACION3 is used instead. When that is 0 too, the
                        ' amount shows as 0.
                        tempCotizacion2 = dar("COTIZACION2")

                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = dar("cotizacion3")
                        End If


                        If MonInforme = dar("CODMONEDA") Then
                            dr6("Debito") = dar("imported")
                        Else
                            aux.Text = 0
                            aux.Text = dar("IMPORTEDINF")
                            aux.TextoSQL(aux.Text)
                            dr6("Debito") = If(tempCotizacion2 = 0, 0, CDbl(aux.Text) / tempCotizacion2)
                        End If
                    End If

                    ds.Tables("Detalle").Rows.Add(dr6)
                    ' Moves past the debit line so the VAT lines start at the next number.
                    contador = contador + 1

                    Dim AIVA2 As DataSet

                    ' A null CODIVA means the VAT is spread over several rates, and each row of
                    ' the breakdown that DsRecorrerDescripcionMIVA returns for CODCONCOMPRA gets
                    ' its own debit line. Otherwise a single VAT line is written from the
                    ' purchase's own IMPORTEIVA and CUENTAI.
                    If IsDBNull(dar("CODIVA")) Then


                        AIVA2 = LibCompras.DsRecorrerDescripcionMIVA(dar("CODCONCOMPRA"), "")

                        Dim cont2 As Decimal = 0
                        Dim cont3 As Decimal = 0
                        Dim sumaIVA As Decimal = 0
                        Dim li As Boolean = False


                        ' The breakdown's table is named "Table". An empty table writes no VAT
                        ' lines, yet the credit line below still carries the full IMPORTEH.
                        For cont2 = 0 To AIVA2.Tables("Table").Rows.Count - 1

                            Dim impor As String = AIVA2.Tables("Table").Rows(cont2).Item("Importe")
                            Dim impor2 As String = AIVA2.Tables("Table").Rows(cont2).Item("Impuesto")
                            Dim iva As String = AIVA2.Tables("Table").Rows(cont2).Item("codiva")
                            Dim Niva2 As String = AIVA2.Tables("Table").Rows(cont2).Item("NumIVA")
                            Dim Miva2 As String = AIVA2.Tables("Table").Rows(cont2).Item("DesIVA")
                            Dim cuentad As String = AIVA2.Tables("Table").Rows(cont2).Item("CuentaDebe")
                            Dim cuentah As String = AIVA2.Tables("Table").Rows(cont2).Item("CuentaHaber")

                            'Debito por Descripcion
                            dr6 = ds.Tables("Detalle").NewRow
                            dr6("Fecha") = dar("FECCOMPROBANTE")
                            dr6("NroAsiento") = dar("NUMCOMPRA")
                            dr6("Linea") = contador
                            ' Each breakdown row supplies its own account number and name, while
                            ' the entry comment stays the purchase's COMENTARIOD.
                            dr6("Codigo") = AIVA2.Tables("Table").Rows(cont2).Item("NUMPLANCUENTAD")
                            dr6("Descripcion") = AIVA2.Tables("Table").Rows(cont2).Item("DESPLANCUENTAD")
                            dr6("DetalleAsiento") = dar("comentariod")

                            dr6("Haber") = 0

                            ' Impuesto is the row's tax in the purchase currency. The breakdown
                            ' has no pre-scaled column, so the converted branches multiply it by
                            ' COTIZACION1 first. For example, 63 at 7000 gives 441,000 before the
                            ' division.
                            Dim imp As Decimal = AIVA2.Tables("Table").Rows(cont2).Item("Impuesto")

                            If FactorCambio <> 0 Then
                                If MonInforme = dar("CODMONEDA") Then
                                    dr6("Debito") = imp
                                Else
                                    aux.Text = 0
                                    aux.Text = imp * dar("COTIZACION1")
                                    aux.TextoSQL(aux.Text)
                                    dr6("Debito") = CDbl(aux.Text) / FactorCambio
                                End If
                            Else
                                tempCODMONEDA = dar("CODMONEDA")
                                tempCotizacion2 = dar("COTIZACION2")

                                If tempCotizacion2 = 0 Then
                                    tempCotizacion2 = dar("cotizacion3")
                                End If

                                If MonInforme = dar("CODMONEDA") Then
                                    dr6("Debito") = imp
                                Else
                                    aux.Text = 0
                                    aux.Text = imp * dar("COTIZACION1")
                                    aux.TextoSQL(aux.Text)
                                    dr6("Debito") = If(tempCotizacion2 = 0, 0, CDbl(aux.Text) / tempCotizacion2)
                                End If
                            End If
                            ' Linea was already stored, so incrementing here gives the next
                            ' breakdown line, or the credit line, the following number.
                            contador = contador + 1

                            ds.Tables("Detalle").Rows.Add(dr6)

                        Next


                    Else

                        'Iva por Cabecera
                        'Cargar el Iva Central
                        If Not dar("importeiva") = 0 Then

                            ' A zero IMPORTEIVA writes no VAT line and leaves contador unchanged,
                            ' so the credit line takes the number right after the debit.
                            dr6 = ds.Tables("Detalle").NewRow
                            dr6("Fecha") = dar("FECCOMPROBANTE")
                            dr6("NroAsiento") = dar("NUMCOMPRA")
                            dr6("Linea") = contador
                            dr6("Codigo") = dar("numplancuentai")
                            dr6("Descripcion") = dar("desplancuentai")
                            dr6("DetalleAsiento") = dar("comentariod")
                            dr6("Haber") = 0

                            ' Uses the same conversion as the first line, with IMPORTEIVA and
                            ' IMPORTEIVAINF.
                            If FactorCambio <> 0 Then
                                If MonInforme = dar("CODMONEDA") Then
                                    dr6("Debito") = dar("importeiva")
                                Else
                                    aux.Text = 0
                                    aux.Text = dar("IMPORTEIVAINF")
                                    aux.TextoSQL(aux.Text)
                                    dr6("Debito") = CDbl(aux.Text) / FactorCambio
                                End If
                            Else
                                tempCODMONEDA = dar("CODMONEDA")
                                tempCotizacion2 = dar("COTIZACION2")
                                If tempCotizacion2 = 0 Then
                                    tempCotizacion2 = dar("cotizacion3")
                                End If

                                If MonInforme = dar("CODMONEDA") Then
                                    dr6("Debito") = dar("importeiva")
                                Else
                                    aux.Text = 0
                                    aux.Text = dar("IMPORTEIVAINF")
                                    aux.TextoSQL(aux.Text)
                                    dr6("Debito") = If(tempCotizacion2 = 0, 0, CDbl(aux.Text) / tempCotizacion2)
                                End If
                            End If

                            ds.Tables("Detalle").Rows.Add(dr6)
                            contador = contador + 1

                        End If
                    End If

                    'Haber
                    dr6 = ds.Tables("Detalle").NewRow
                    ' The closing line of each purchase credits CUENTAH for exempt plus base plus
                    ' VAT, with Debito 0. In the single-VAT path it equals the two debit lines,
                    ' for example 1000 plus 100 gives 1100. Linea is not incremented after it
                    ' because the next purchase increments at the top of the loop.
                    dr6("Fecha") = dar("FECCOMPROBANTE")
                    dr6("NroAsiento") = dar("NUMCOMPRA")
                    dr6("Linea") = contador
                    dr6("Codigo") = dar("numplancuentah")
                    dr6("Descripcion") = dar("desplancuentah")
                    dr6("DetalleAsiento") = dar("comentarioh")

                    ' The converted credit uses IMPORTEHINF, the full total scaled by COTIZACION1.
                    If FactorCambio <> 0 Then
                        If MonInforme = dar("CODMONEDA") Then
                            dr6("Debito") = 0
                            dr6("Haber") = dar("importeh")
                        Else
                            aux.Text = 0
                            aux.Text = dar("IMPORTEHINF")
                            aux.TextoSQL(aux.Text)
                            dr6("Debito") = 0
                            dr6("Haber") = CDbl(aux.Text) / FactorCambio
                        End If
                    Else
                        tempCODMONEDA = dar("CODMONEDA")
                        ' The rate is read again on each line, but every line of one purchase sees
                        ' the same COTIZACION2 or COTIZACION3, so its debits and credit share one
                        ' divisor.
                        tempCotizacion2 = dar("COTIZACION2")
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = dar("cotizacion3")
                        End If
                        If MonInforme = dar("CODMONEDA") Then
                            dr6("Debito") = 0
                            dr6("Haber") = dar("importeh")
                        Else
                            aux.Text = 0
                            aux.Text = dar("IMPORTEHINF")
                            aux.TextoSQL(aux.Text)
                            dr6("Debito") = 0
                            dr6("Haber") = If(tempCotizacion2 = 0, 0, CDbl(aux.Text) / tempCotizacion2)
                        End If
                    End If

                    ds.Tables("Detalle").Rows.Add(dr6)


                End While

            Catch
            Finally

                ' The empty Catch absorbs an error while reading, so rows added so far stay in ds
                ' and are returned. The reader and connection are closed here and handed to
                ' ser.Cerrar.
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)

            End Try
        Finally
            ' Covers failures before the reader ran, such as building or executing the command,
            ' when the inner Finally never ran. A connection that is already closed is left alone.
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        ' Returns the field instance holding the Cabecera row and all Detalle lines built above.
        Return ds

    End Function

End Class
