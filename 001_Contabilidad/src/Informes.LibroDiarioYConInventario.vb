' Builds the data sets for two accounting reports by loading a report layout from an XML file and
' filling its Cabecera and Detalle tables from SQL Server. Both methods follow the same order.
' They open cnn through ser and dispose and reload the shared ds from the XML at Direccion. They
' then add one Cabecera row with the company name and tax id read from empresa and conparametro,
' and one Detalle row per record of the main query. The connection, command, reader, SQL text and
' DataSet are class members reused by both methods, so each call replaces them and disposes the
' DataSet the previous call returned.
Imports System.Data.SqlClient
Imports Funcion.Fecha

Partial Public Class Informes

    ''' <summary>
    ''' Returns the journal report: one Detalle row per entry line, filtered by entry number or date
    ''' according to Criterio and optionally by cost center and branch ranges, with Debito and Haber
    ''' converted to the report currency. Criterio 1 filters numasiento between Desde and Hasta and
    ''' the entry date between Desde_Fecha and Hasta_Fecha. Criterio 2 filters the entry date and
    ''' Criterio 3 the recording date (FECGRA) between Desde and Hasta. Errors on the detail query
    ''' propagate after the connection is closed, while errors on the header query are ignored.
    ''' </summary>
    Function InfLibroDiario(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String _
                             , ByVal SucCodigo As Long, ByVal SucDescripcion As String _
                             , ByVal Criterio As Short _
                             , ByVal Desde As String, ByVal Hasta As String _
                             , ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long _
                             , ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long _
                             , ByVal Tamano_Titulo As String _
                             , Optional ByVal Desde_Fecha As String = "", Optional ByVal Hasta_Fecha As String = "" _
                             , Optional MostrarCabecera As Boolean = True _
                             , Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1 _
                             , Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0 _
                             , Optional ByVal Redondeo As Integer = 0) As DataSet

        Dim cant_reg As Long = 0
        cnn = ser.Abrir
        ' The DataSet returned by the previous call is disposed here, and ReadXml supplies the
        ' Cabecera and Detalle tables the code below fills by name.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)
        Dim coti1, cotiselecc As Decimal
        Dim i As Long
        Dim Rango_Fecha_Asiento As String
        Dim row As DataRow

        ' The loop runs exactly once and builds the single Cabecera row.
        For i = 0 To 0
            row = ds.Tables("Cabecera").NewRow()
            row("EmpCodigo") = EmpCodigo
            row("EmpDescripcion") = EmpDescripcion
            ' Val reads the leading number of the text, so "" or "abc" give 0 and fall back to 14,
            ' while "12pt" gives 12.
            If Val(Tamano_Titulo) = 0 Then
                Tamano_Titulo = 14
            End If
            row("Numero15") = Val(Tamano_Titulo)
            row("SucCodigo") = SucCodigo
            row("SucDescripcion") = SucDescripcion

            ' A Criterio outside 1 to 3 leaves the Criterio column unset.
            Select Case Criterio
                Case 1
                    row("Criterio") = "Nro. de Asiento"
                Case 2
                    row("Criterio") = "Fecha de Asiento"
                Case 3
                    row("Criterio") = "Fecha de Grabación"
            End Select
            row("Desde") = Desde
            row("Hasta") = Hasta
            sql = ""
            ' Company name and tax id come from empresa joined to its conparametro row; only
            ' NOMCONTRIBUYENTE and RUCCONTRIBUYENTE are used, and the name replaces the
            ' EmpDescripcion passed in.
            sql = " SELECT " _
               & "				                                   RTRIM(isnull(e.nomfantasia,        ''))    	AS NOMFANTASIA," _
               & "				                                    RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE," _
               & "				                                    RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, " _
               & "				                                    RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, " _
               & "				                                    RTRIM(isnull(e.rucrepresentante,   '')) 		AS RUCREPRESENTANTE, " _
               & "				                                    RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    " _
               & "				                                    RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     " _
               & "				                                    RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   " _
               & "				                                    RTRIM(isnull(c.nroorden2,          ''))    AS NROORDEN,		" _
               & "				                                    RTRIM(isnull(c.inicio,		     ''))	AS INICIO,		" _
               & "				                                    RTRIM(isnull(c.fin,		         ''))    AS FIN   			" _
               & "				                                FROM empresa e, conparametro c                      			" _
               & "				                                    WHERE e.codempresa =  c.codempresa               			" _
               & "				                                    AND e.codempresa = " & EmpCodigo & "						            "
            'Ejecuta la Consulta
            Try
                ' Any error running or reading this query is swallowed, so the header keeps the
                ' caller's EmpDescripcion without a RUC and the report still runs.
                cmd = New SqlCommand(sql, cnn)
                dar = cmd.ExecuteReader
                Try
                    While dar.Read
                        row("EmpDescripcion") = dar("NOMCONTRIBUYENTE")

                        row("RUC") = dar("RUCCONTRIBUYENTE")
                    End While
                    dar.Close()
                Catch ex As Exception

                End Try
            Catch ex As Exception
            End Try

            ' Numero10 is an inverted flag: 1 when the header must be hidden, 0 when it is shown.
            If MostrarCabecera = False Then
                row("Numero10") = 1
            Else
                row("Numero10") = 0
            End If

            row("Numero11") = 0

            ds.Tables("Cabecera").Rows.Add(row)
        Next i

        Dim Condicion_Where As String
        Condicion_Where = ""

        ' Condicion_Where is still empty here, so Rango_Fecha_Asiento holds only the date clause.
        ' It is appended to the main query and to both average subqueries, which therefore ignore
        ' the cost center and branch filters. For any other Criterio it stays Nothing, which
        ' concatenates as an empty string and leaves no date filter.
        Select Case Criterio
            Case 1 'Numero de Constante
                ' Criterio 1 uses the separate date parameters because @Desde and @Hasta hold
                ' entry numbers in this case.
                Rango_Fecha_Asiento = Condicion_Where _
                                   & " AND CONVERT(DATETIME, ASIE.FECHAASIENTO, 103) BETWEEN (CAST(@DesdeFecha AS DATETIME)) AND (CAST(@HastaFecha AS DATETIME))"
            Case 2 'Fecha de Constante
                Rango_Fecha_Asiento = Condicion_Where _
                & " AND CONVERT(DATETIME, ASIE.FECHAASIENTO, 103) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"

            Case 3 'Fecha de Grabación
                Rango_Fecha_Asiento = Condicion_Where _
                & " AND (CAST(CONVERT(char(10), ASIE.FECGRA, 103) AS DATETIME)) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"

        End Select
        sql = ""
        ' cotizacion3 and cotizacion4 are scalar subqueries repeated on every row, within the same
        ' date range. cotizacion3 is the average cotizacion1 of the company's lines in
        ' MonPrincipal, and cotizacion4 the average cotizacion2 of all its lines. importedinforme
        ' and importehinforme are the line amounts multiplied by the entry's cotizacion1.
        sql = " SELECT" _
                & " CONVERT(char(10),ISNULL ((ASIE.FECHAASIENTO),0), 103) AS FECHAASIENTO, " _
                & " (d.codasiento) as codasiento, " _
                & " (asie.numasiento) as numasiento," _
                & " (asie.codmoneda) as codmoneda," _
                & " ISNULL (asie.cotizacion1,0) AS cotizacion1," _
                & " ISNULL (asie.cotizacion2,0) AS cotizacion2," _
                & " d.coddetasiento, p.numplancuenta, isnull(p.subcuenta,0) as subcuenta, isnull(rtrim(p.dessubcuenta),'') as dessubcuenta, " _
                & " rtrim(p.desplancuenta) as desplancuenta,ISNULL ((select AVG (cotizacion1) " _
                & " from detasiento d, plancuentas p, asientos asie " _
                & " where p.codplancuenta = d.codplancuenta and d.codasiento = asie.codasiento" _
                & " and asie.codmoneda = " & MonPrincipal & " " _
                & " and asie.codempresa = " & EmpCodigo & " " & Rango_Fecha_Asiento & " ),0) as cotizacion3, " _
                & " ISNULL ((select AVG (cotizacion2)" _
                & " from detasiento d, plancuentas p, asientos asie " _
                & " where p.codplancuenta = d.codplancuenta and d.codasiento = asie.codasiento " _
                & " and asie.codempresa = " & EmpCodigo & " " & Rango_Fecha_Asiento & " ),0) as cotizacion4, " _
                & " rtrim(d.comentario) as comentario, (d.imported * asie.cotizacion1)  as importedinforme, d.imported, (d.importeh * asie.cotizacion1) " _
                & " as importehinforme ,d.importeh " _
                & " from detasiento d, plancuentas p, asientos asie " _
                & " where p.codplancuenta = d.codplancuenta and d.codasiento = asie.codasiento " _
                & " and asie.codempresa = " & EmpCodigo & " "

        ' Each range applies only when both bounds are nonzero; a zero in either bound means no
        ' filter, and BETWEEN includes both ends.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            Condicion_Where = Condicion_Where & " AND asie.codcentro between " & Desde_Centro_De_Costos _
                & " AND " & Hasta_Centro_De_Costos & ""
        End If

        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            Condicion_Where = Condicion_Where & " AND asie.codsucursal between " & Desde_Sucursal _
                & " AND " & Hasta_Sucursal & ""
        End If

        Dim ordenamiento As String
        ordenamiento = ""

        ' Criterio 1 adds the entry-number range on top of its date range, and every ordering ends
        ' with coddetasiento so the lines of one entry stay together in order.
        Select Case Criterio
            Case 1 'Numero de Constante
                Condicion_Where = Condicion_Where & " AND ASIE.NUMASIENTO BETWEEN @Desde AND @Hasta "
                ordenamiento = ordenamiento & _
                    "  ORDER BY asie.numasiento, CONVERT(DATETIME, asie.fechaasiento, 103), d.coddetasiento"

            Case 2 'Fecha de Constante
                ordenamiento = ordenamiento & _
                    "  ORDER BY CONVERT(DATETIME, asie.fechaasiento, 103), asie.numasiento, d.coddetasiento"


            ' Style 112 gives yyyymmdd text, which sorts in date order as a plain string.
            Case 3 'Fecha de Grabación
                ordenamiento = ordenamiento & _
                    "  ORDER BY CONVERT(char(10), ASIE.FECGRA, 112), asie.numasiento, d.coddetasiento"
        End Select

        ' Pieces are joined in this order: base query, cost center and branch filters plus the
        ' Criterio 1 number range, date clause, ORDER BY.
        sql = sql & Condicion_Where & Rango_Fecha_Asiento & ordenamiento

        'Ejecuta la Consulta
        Try
            cmd = New SqlCommand(sql, cnn)
            ' All four parameters are added whatever the Criterio, with Nothing replaced by an
            ' empty string, because the text may reference any of them, including inside the
            ' subqueries.
            cmd.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            cmd.Parameters.AddWithValue("@DesdeFecha", If(Desde_Fecha, ""))
            cmd.Parameters.AddWithValue("@HastaFecha", If(Hasta_Fecha, ""))
            dar = cmd.ExecuteReader
            Try
                Dim cant_registro As Long
                cant_registro = 0
                While dar.Read
                    row = ds.Tables("Detalle").NewRow()
                    row("Fecha") = dar.Item("fechaasiento")
                    row("NroAsiento") = dar.Item("numasiento")
                    row("Linea") = dar.Item("coddetasiento")
                    row("Codigo") = dar.Item("numplancuenta")
                    row("Descripcion") = dar.Item("desplancuenta")
                    row("DetalleAsiento") = dar.Item("comentario")

                    ' With a nonzero FactorCambio, amounts are converted by cotizacion1 and
                    ' divided by the factor. The exception is a line already in MonInforme that is
                    ' not MonSecundaria, which keeps its original amounts. Example: imported 50,
                    ' cotizacion1 7000, FactorCambio 1000 gives Debito 350.
                    If FactorCambio <> 0 Then
                        If MonInforme = dar.Item("CODMONEDA") Then
                            If MonSecundaria = dar.Item("CODMONEDA") Then
                                aux.Text = 0
                                aux.Text = dar.Item("importedinforme")
                                row("Debito") = aux.Text / FactorCambio
                                aux.Text = 0
                                aux.Text = dar.Item("importehinforme")
                                row("Haber") = aux.Text / FactorCambio
                            Else
                                row("Debito") = dar.Item("imported")
                                row("Haber") = dar.Item("importeh")
                            End If

                        Else
                            aux.Text = 0
                            aux.Text = dar.Item("importedinforme")
                            row("Debito") = aux.Text / FactorCambio
                            aux.Text = 0
                            aux.Text = dar.Item("importehinforme")
                            row("Haber") = aux.Text / FactorCambio
                        End If
                    Else
                        ' Despite its name, coti1 holds the line's currency code, compared below
                        ' with MonSecundaria.
                        coti1 = dar.Item("CODMONEDA")

                        ' Use the entry's own cotizacion2. When it is 0, use cotizacion4, the
                        ' period's average cotizacion2 for the company. If it is also 0, the
                        ' divisor below is 0.
                        cotiselecc = dar.Item("COTIZACION2")
                        ' Si la base es 0 se usa el promedio de cotizaciones
                        If cotiselecc = 0 Then
                            cotiselecc = dar.Item("cotizacion4")
                        End If
                        ' Without a factor, lines already in MonInforme keep their amounts and
                        ' lines in MonSecundaria show amount times cotizacion1. Any other currency
                        ' shows amount times cotizacion1 divided by cotiselecc. Example: imported
                        ' 100, cotizacion1 6800, cotizacion2 0 and cotizacion4 6800 gives Debito
                        ' 100.
                        If MonInforme = dar.Item("CODMONEDA") Then
                            row("Debito") = dar.Item("imported")
                            row("Haber") = dar.Item("importeh")
                        Else
                            If MonSecundaria = coti1 Then
                                aux.Text = 0
                                aux.Text = dar.Item("importedinforme")
                                row("Debito") = aux.Text
                                aux.Text = 0
                                aux.Text = dar.Item("importehinforme")
                                row("Haber") = aux.Text
                            Else
                                aux.Text = 0
                                aux.Text = dar.Item("importedinforme")
                                row("Debito") = aux.Text / CDbl(cotiselecc)
                                aux.Text = 0
                                aux.Text = dar.Item("importehinforme")
                                row("Haber") = aux.Text / CDbl(cotiselecc)
                            End If

                        End If
                    End If

                    ds.Tables("Detalle").Rows.Add(row)
                    cant_registro += 1
                End While
            Catch ex As Exception
                Throw
            Finally
                ' Errors while reading rows are passed on to the caller once the reader and
                ' connection are closed.
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            ' This also runs when ExecuteReader itself fails before the inner Try is entered, so
            ' the connection still gets closed. After a normal run the inner Finally has already
            ' closed it and this block is skipped.
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Returns the inventory book report. It holds one Cabecera row with the company's name and tax
    ''' id in Campo1 and Campo2, and one Detalle row per CONINVENTARIO record of the company with
    ''' its description and three numeric columns copied as stored. Errors while reading either
    ''' query are ignored, so the report can come back with a partial or empty detail.
    ''' </summary>
    Function InfLibroConInventario(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String _
                             , ByVal SucCodigo As Long, ByVal SucDescripcion As String _
                             , ByVal Tamano_Titulo As String _
                             , ByVal MostrarCabecera As Boolean) As DataSet

        cnn = ser.Abrir
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        Dim cant_reg As Long

        ' Unlike InfLibroDiario, the header takes nothing from EmpDescripcion, SucCodigo or
        ' SucDescripcion; apart from Numero10, its columns come from the company query.
        Dim row As DataRow = ds.Tables("Cabecera").NewRow()

        'Filtro para el select
        sql = ""
        sql = " SELECT " _
           & "				                                   RTRIM(isnull(e.nomfantasia,        ''))    	AS NOMFANTASIA," _
           & "				                                    RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE," _
           & "				                                    RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, " _
           & "				                                    RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, " _
           & "				                                    RTRIM(isnull(e.rucrepresentante,   '')) 		AS RUCREPRESENTANTE, " _
           & "				                                    RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    " _
           & "				                                    RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     " _
           & "				                                    RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   " _
           & "				                                    RTRIM(isnull(c.nroorden2,          ''))    AS NROORDEN,		" _
           & "				                                    RTRIM(isnull(c.inicio,		     ''))	AS INICIO,		" _
           & "				                                    RTRIM(isnull(c.fin,		         ''))    AS FIN   			" _
           & "				                                FROM empresa e, conparametro c                      			" _
           & "				                                    WHERE e.codempresa =  c.codempresa               			" _
           & "				                                    AND e.codempresa = " & EmpCodigo & "						            "
        'Ejecuta la Consulta

        Try
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader
            Try

                While dar.Read
                    row("Campo1") = dar("NOMCONTRIBUYENTE")
                    row("Campo2") = dar("RUCCONTRIBUYENTE")

                    ' The title size is set only inside the read loop, so Numero15 stays unset
                    ' when the company query returns no row or fails. Empty or non-numeric text
                    ' falls back to 14.
                    If Val(Tamano_Titulo) = 0 Then
                        Tamano_Titulo = 14
                    End If
                    row("Numero15") = Val(Tamano_Titulo)

                End While
                dar.Close()
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

        ' Numero10 uses the same inverted flag as the journal report: 1 hides the header.
        If MostrarCabecera = False Then
            row("Numero10") = 1
        Else
            row("Numero10") = 0
        End If

        ds.Tables("Cabecera").Rows.Add(row)


        'Filtro para el select
        sql = ""
        ' With no ORDER BY, detail rows keep whatever order the server returns.
        sql = "SELECT * FROM CONINVENTARIO WHERE codempresa = " & EmpCodigo & " "

        'Ejecuta la Consulta
        Try
            ' An exception from ExecuteReader here is not caught: the outer Try has only an empty
            ' Finally, so it reaches the caller.
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader
            Try
                'Carga el DataSet que se utilizara para mostrar en el reporte
                While dar.Read
                    row = ds.Tables("Detalle").NewRow()
                    row("Campo1") = dar("desconinventario")
                    row("Numero1") = dar("numero1")
                    row("Numero2") = dar("numero2")
                    row("Numero3") = dar("numero3")

                    ds.Tables("Detalle").Rows.Add(row)
                End While
            Catch ex As Exception

            Finally
                ' Read errors are swallowed and the rows loaded so far are
                ' returned.
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
        End Try
        Return ds
    End Function
End Class
