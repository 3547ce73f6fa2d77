' Builds a summarized journal report as a DataSet. It loads a table layout from the XML file at
' Direccion, adds a single Cabecera row with company, branch, range and display settings, then
' fills Detalle with one row per journal line read from SQL Server. Detail lines are filtered by
' entry number or date according to Criterio, and optionally by cost-center range, branch range
' and entry type. Each amount is converted to the report currency using FactorCambio, the entry's
' own rates or an averaged rate. The connection from _connectionManager.Abrir is handed back
' through Cerrar when the detail read finishes or fails.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Data

Partial Public Class Informes


    ''' <summary>
    ''' Both filter strings are built from sqlNumero while it is still empty, before the range
    ''' filters are appended. Desde and Hasta mean entry numbers under Criterio 1 and dates under
    ''' Criterios 2 and 3.
    ''' </summary>
    Public Function InfLibroDiarioResumen(ByVal Direccion As String, _
                                          ByVal EmpCodigo As Long, _
                                          ByVal EmpDescripcion As String, _
                                          ByVal SucCodigo As Long, _
                                          ByVal SucDescripcion As String, _
                                          ByVal Criterio As Short, _
                                          ByVal Desde As String, _
                                          ByVal Hasta As String, _
                                          ByVal Desde_Centro_De_Costos As Long, _
                                          ByVal Hasta_Centro_De_Costos As Long, _
                                          ByVal Desde_Sucursal As Long, _
                                          ByVal Hasta_Sucursal As Long, _
                                          ByVal Tamano_Titulo As String, _
                                          Optional ByVal Desde_Fecha As String = "", _
                                          Optional ByVal Hasta_Fecha As String = "", _
                                          Optional ByVal MostrarCabecera As Boolean = True, _
                                          Optional ByVal FactorCambio As Integer = 0, _
                                          Optional ByVal MonInforme As Integer = 1, _
                                          Optional ByVal MonPrincipal As Integer = 0, _
                                          Optional ByVal MonSecundaria As Integer = 0, _
                                          Optional ByVal Redondeo As Integer = 0, _
                                          Optional ByVal TipoAsiento As Integer = 3) As DataSet

        Dim c As Long = 0

        ' The same connection serves the header query and the detail query. It is released only
        ' after the detail read, in the Finally or the outer Catch.
        _connection = _connectionManager.Abrir

        ' _dataSet is a shared field, so the DataSet returned by the previous call is disposed
        ' here before a new one replaces it.
        _dataSet.Dispose()
        _dataSet = New DataSet()
        ' The XML at Direccion must define the Cabecera and Detalle tables with the columns
        ' assigned below. Otherwise Tables(...) yields Nothing and the row creation fails.
        _dataSet.ReadXml(Direccion)

        Dim rowCabecera As DataRow
        Dim k As Long = 0
        Dim codmoneda, cotizaciondolar As Decimal
        Dim sqlFecha As String
        Dim sqlNumero As String
        Dim Orden As String
        Dim TipoAsientoStr As String
        
        ' The body runs exactly once: k starts at 0 and becomes 1 before the Loop While test.
        Do

            rowCabecera = _dataSet.Tables("Cabecera").NewRow()
            rowCabecera("EmpCodigo") = EmpCodigo
            rowCabecera("EmpDescripcion") = EmpDescripcion
            ' Val returns 0 for empty or non-numeric text, so "" or "abc" gives a title size of
            ' 14, while "16" gives 16.
            If Val(Tamano_Titulo) = 0 Then
                Tamano_Titulo = 14
            End If
            rowCabecera("Numero15") = Val(Tamano_Titulo)
            rowCabecera("SucCodigo") = SucCodigo
            rowCabecera("SucDescripcion") = SucDescripcion
            ' Any Criterio other than 1, 2 or 3 leaves the Criterio column unset.
            Select Case Criterio
                Case 1
                    rowCabecera("Criterio") = "Nº de Asiento"
                Case 2
                    rowCabecera("Criterio") = "Fecha de Asiento"
                Case 3
                    rowCabecera("Criterio") = "Fecha de Grabación"
            End Select
            rowCabecera("Desde") = Desde
            rowCabecera("Hasta") = Hasta

            sql = ""
            
            ' Only NOMCONTRIBUYENTE and RUCCONTRIBUYENTE are read from this result. If several
            ' rows match, the last one read wins. If none match, EmpDescripcion keeps the value
            ' passed in and RUC stays unset.
            sql = " SELECT 							                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,	         RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	 RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	 RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, 	 RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	     RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		     RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		         RTRIM(isnull(c.fin,		         ''))       AS FIN   			     FROM empresa e, conparametro c                      			         WHERE e.codempresa =  c.codempresa               				         AND e.codempresa = " & EmpCodigo & "						            "

            ' Any error in the header query is swallowed, leaving the header with the caller's
            ' values.
            Try

                cmd = New SqlCommand(sql, _connection)
                _reader = cmd.ExecuteReader()
                Try
                    While _reader.Read
                        rowCabecera("EmpDescripcion") = _reader("NOMCONTRIBUYENTE")
                        rowCabecera("RUC") = _reader("RUCCONTRIBUYENTE")
                    End While
                    _reader.Close()
                Catch
                End Try

            Catch
            End Try

            ' The flag is inverted: Numero10 = 1 means the header is not to be shown.
            If MostrarCabecera = False Then
                rowCabecera("Numero10") = 1
            Else
                rowCabecera("Numero10") = 0
            End If
            rowCabecera("Numero11") = Redondeo
            _dataSet.Tables("Cabecera").Rows.Add(rowCabecera)
            k += 1

        Loop While k <= 0


        ' TipoAsiento 1 selects ASIE.TIPO = 0, and 2 selects TIPO = 1. Any other value, including
        ' the default 3, adds no entry-type condition.
        If TipoAsiento = 1 Then
            TipoAsientoStr = " AND ASIE.TIPO = 0 "
        ElseIf TipoAsiento = 2 Then
            TipoAsientoStr = " AND ASIE.TIPO = 1 "
        Else
            TipoAsientoStr = " "
        End If
        

        ' sqlNumero must stay empty until sqlFecha is built. Otherwise the cost-center and branch
        ' conditions would be copied into sqlFecha and repeated in the main WHERE, which appends
        ' both strings.
        sqlNumero = ""
        Select Case Criterio
            Case 1
                ' Under Criterio 1 the date range comes from Desde_Fecha and Hasta_Fecha, because
                ' Desde and Hasta hold entry numbers (see the NUMASIENTO condition below).
                sqlFecha = sqlNumero & " AND CONVERT(DATETIME, ASIE.FECHAASIENTO, 103) BETWEEN (CAST(@DesdeFecha AS DATETIME)) AND (CAST(@HastaFecha AS DATETIME))"
            Case 2
                sqlFecha = sqlNumero & " AND CONVERT(DATETIME, ASIE.FECHAASIENTO, 103) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"
            Case 3
                ' Converting FECGRA to 10-character day/month/year text and back drops the time of
                ' day. A recording made late on the Hasta date still compares equal to that date.
                sqlFecha = sqlNumero & " AND (CAST(CONVERT(char(10), ASIE.FECGRA, 103) AS DATETIME)) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"

        End Select
        ' Both bounds must be nonzero for the filter to apply. A 0 in either one disables it, so 0
        ' to 5 gives no cost-center condition at all.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then

            sqlNumero = sqlNumero & " AND ASIE.CODCENTRO BETWEEN " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""

        End If
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then

            sqlNumero = sqlNumero & " AND ASIE.CODSUCURSAL BETWEEN " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""

        End If

        Orden = ""
        Select Case Criterio
            Case 1
                ' Only Criterio 1 restricts entry numbers. @Desde and @Hasta are sent as text, and
                ' SQL Server converts them to compare with NUMASIENTO.
                sqlNumero = sqlNumero & " AND ASIE.NUMASIENTO BETWEEN @Desde AND @Hasta "
                ' All three criteria share the same ordering. With any other Criterio, both Orden
                ' and sqlFecha stay empty, so the query has neither a date filter nor an ORDER BY.
                Orden = Orden & "  ORDER BY MES, ORDEN, NUMPLANCUENTA "
            Case 2
                Orden = Orden & "  ORDER BY MES, ORDEN, NUMPLANCUENTA "
            Case 3

                Orden = Orden & "  ORDER BY MES, ORDEN, NUMPLANCUENTA "

        End Select

        ' Besides leaving out the entry-type filter, the COTIZACION3 and COTIZACION4 subqueries
        ' also ignore sqlNumero. The entry-number, cost-center and branch ranges therefore do not
        ' narrow those averages.
        sql = ""
        ' Two SELECTs joined by UNION ALL: ORDEN 1 takes lines with only a debit and ORDEN 2 lines
        ' with only a credit, so a line with both amounts nonzero, or both zero, is left out. The
        ' ORDER BY applies to the whole union, so debits come before credits within a month.
        ' COTIZACION3 and COTIZACION4 are single averages over the date filter.
        ' COTIZACION3 counts only entries in MonPrincipal. Neither average
        ' uses the entry-type filter. IMPORTEDINFORME and IMPORTEHINFORME are the amount times the
        ' entry's COTIZACION1.
        sql = " SELECT 1 AS ORDEN, MONTH(ASIE.FECHAASIENTO) AS MES, CONVERT(CHAR(10),ISNULL ((ASIE.FECHAASIENTO),0), 103) AS FECHAASIENTO, (D.CODASIENTO) AS CODASIENTO,  " & _
"(ASIE.NUMASIENTO) AS NUMASIENTO, (ASIE.CODMONEDA) AS CODMONEDA, ISNULL (ASIE.COTIZACION1,0) AS COTIZACION1, " & _
"ISNULL (ASIE.COTIZACION2,0) AS COTIZACION2, D.CODDETASIENTO,  RTRIM(P.NUMPLANCUENTA) AS NUMPLANCUENTA, " & _
"ISNULL(P.SUBCUENTA,0) AS SUBCUENTA, ISNULL(RTRIM(P.DESSUBCUENTA),'') AS DESSUBCUENTA,  " & _
"RTRIM(P.DESPLANCUENTA) AS DESPLANCUENTA," & _
    "ISNULL ((SELECT AVG (COTIZACION1)  FROM DETASIENTO D, PLANCUENTAS P, ASIENTOS ASIE  " & _
                            "WHERE P.CODPLANCUENTA = D.CODPLANCUENTA AND D.CODASIENTO = ASIE.CODASIENTO " & _
                            "AND ASIE.CODMONEDA = " & MonPrincipal & "  AND ASIE.CODEMPRESA = " & EmpCodigo & " " & sqlFecha & " ),0) AS COTIZACION3,  " & _
                            "ISNULL ((SELECT AVG (COTIZACION2) FROM DETASIENTO D, PLANCUENTAS P, ASIENTOS ASIE  " & _
                            "WHERE P.CODPLANCUENTA = D.CODPLANCUENTA AND D.CODASIENTO = ASIE.CODASIENTO  " & _
                            "AND ASIE.CODEMPRESA = " & EmpCodigo & " " & sqlFecha & " ),0) AS COTIZACION4,  " & _
"RTRIM(D.COMENTARIO) AS COMENTARIO, " & _
                            "ISNULL((D.IMPORTED * ASIE.COTIZACION1),0)   AS IMPORTEDINFORME, " & _
                            "ISNULL(D.IMPORTED,0) AS IMPORTED, " & _
                            "ISNULL((D.IMPORTEH * ASIE.COTIZACION1),0)  AS IMPORTEHINFORME, " & _
                            "ISNULL(D.IMPORTEH,0) AS IMPORTEH  " & _
    "FROM DETASIENTO D, PLANCUENTAS P, ASIENTOS ASIE  WHERE P.CODPLANCUENTA = D.CODPLANCUENTA AND D.CODASIENTO = ASIE.CODASIENTO  " & _
    " AND D.IMPORTED <> 0 AND D.IMPORTEH = 0" & _
    " AND ASIE.CODEMPRESA = " & EmpCodigo & "  " & sqlNumero & " " & sqlFecha & " " & TipoAsientoStr & "  UNION ALL " & _
    " SELECT 2 AS ORDEN, MONTH(ASIE.FECHAASIENTO) AS MES, CONVERT(CHAR(10),ISNULL ((ASIE.FECHAASIENTO),0), 103) AS FECHAASIENTO, (D.CODASIENTO) AS CODASIENTO,  " & _
"(ASIE.NUMASIENTO) AS NUMASIENTO, (ASIE.CODMONEDA) AS CODMONEDA, ISNULL (ASIE.COTIZACION1,0) AS COTIZACION1, " & _
"ISNULL (ASIE.COTIZACION2,0) AS COTIZACION2, D.CODDETASIENTO,  RTRIM(P.NUMPLANCUENTA) AS NUMPLANCUENTA, " & _
"ISNULL(P.SUBCUENTA,0) AS SUBCUENTA, ISNULL(RTRIM(P.DESSUBCUENTA),'') AS DESSUBCUENTA,  " & _
"RTRIM(P.DESPLANCUENTA) AS DESPLANCUENTA," & _
    "ISNULL ((SELECT AVG (COTIZACION1)  FROM DETASIENTO D, PLANCUENTAS P, ASIENTOS ASIE  " & _
                            "WHERE P.CODPLANCUENTA = D.CODPLANCUENTA AND D.CODASIENTO = ASIE.CODASIENTO " & _
                            "AND ASIE.CODMONEDA = " & MonPrincipal & "  AND ASIE.CODEMPRESA = " & EmpCodigo & " " & sqlFecha & " ),0) AS COTIZACION3,  " & _
                            "ISNULL ((SELECT AVG (COTIZACION2) FROM DETASIENTO D, PLANCUENTAS P, ASIENTOS ASIE  " & _
                            "WHERE P.CODPLANCUENTA = D.CODPLANCUENTA AND D.CODASIENTO = ASIE.CODASIENTO  " & _
                            "AND ASIE.CODEMPRESA = " & EmpCodigo & " " & sqlFecha & " ),0) AS COTIZACION4,  " & _
                            "RTRIM(D.COMENTARIO) AS COMENTARIO, " & _
                            "ISNULL((D.IMPORTED * ASIE.COTIZACION1),0)   AS IMPORTEDINFORME, " & _
                            "ISNULL(D.IMPORTED,0) AS IMPORTED, " & _
                            "ISNULL((D.IMPORTEH * ASIE.COTIZACION1),0)  AS IMPORTEHINFORME, " & _
                            "ISNULL(D.IMPORTEH,0) AS IMPORTEH  " & _
    "FROM DETASIENTO D, PLANCUENTAS P, ASIENTOS ASIE  WHERE P.CODPLANCUENTA = D.CODPLANCUENTA AND D.CODASIENTO = ASIE.CODASIENTO  " & _
    " AND D.IMPORTEH <> 0 AND D.IMPORTED = 0" & _
    " AND ASIE.CODEMPRESA = " & EmpCodigo & "  " & sqlNumero & " " & sqlFecha & " " & TipoAsientoStr & "  " & Orden & " "

        Try
            
            cmd = New SqlCommand(sql, _connection)
            ' If(..., "") replaces Nothing with an empty string so each parameter carries a value.
            ' All four are added whichever ones the chosen criterion references.
            cmd.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            cmd.Parameters.AddWithValue("@DesdeFecha", If(Desde_Fecha, ""))
            cmd.Parameters.AddWithValue("@HastaFecha", If(Hasta_Fecha, ""))
            ' CommandTimeout is in seconds, so this value leaves the report query practically
            ' unlimited in time.
            cmd.CommandTimeout = 2000000000
            _reader = cmd.ExecuteReader()
            Try

                c = 0
                While _reader.Read

                    ' rowCabecera is reused here to build each Detalle row. Each row read from the
                    ' union becomes one detail row.
                    rowCabecera = _dataSet.Tables("Detalle").NewRow()
                    rowCabecera("Fecha") = _reader("fechaasiento")
                    ' NroAsiento receives the month number, not the entry number. CDate parses the
                    ' day/month/year text with the current culture.
                    rowCabecera("NroAsiento") = CDate(_reader("fechaasiento")).Month
                    ' Linea carries ORDEN: 1 for a debit-only line and 2 for a credit-only line.
                    rowCabecera("Linea") = _reader("ORDEN")
                    rowCabecera("Codigo") = _reader("numplancuenta")
                    rowCabecera("Descripcion") = _reader("desplancuenta")
                    rowCabecera("DetalleAsiento") = sentFuncion.textomes(CDate(_reader("fechaasiento")).Month)

                    ' With a nonzero FactorCambio, converted amounts are divided by it. For
                    ' example, IMPORTEDINFORME 700000, FactorCambio 7000 and Redondeo 0 give a
                    ' Debito of 100.
                    If FactorCambio <> 0 Then

                        ' Both CODMONEDA comparisons decide whether to use the raw amount or the
                        ' rate-multiplied amount divided by the factor.
                        If MonInforme = _reader("CODMONEDA") Then
                            If MonSecundaria = _reader("CODMONEDA") Then
                                ' The amount is rounded, passed through _currencyBox.Text, and
                                ' converted back from that text for the division. The quotient is
                                ' then rounded again to Redondeo places.
                                _currencyBox.Text = 0
                                _currencyBox.Text = Round(CDec(_reader("importedinforme")), Redondeo)
                                rowCabecera("Debito") = Round(CDec(_currencyBox.Text / FactorCambio), Redondeo)
                                _currencyBox.Text = 0
                                _currencyBox.Text = Round(CDec(_reader("importehinforme")), Redondeo)
                                rowCabecera("Haber") = Round(CDec(_currencyBox.Text / FactorCambio), Redondeo)
                            Else
                                ' The entry is in the report currency but not the secondary one,
                                ' so its own amounts are used without conversion.
                                rowCabecera("Debito") = Round(CDec(_reader("imported")), Redondeo)
                                rowCabecera("Haber") = Round(CDec(_reader("importeh")), Redondeo)
                            End If
                        Else
                            ' The entry currency differs from the report currency, so the
                            ' rate-multiplied amount is divided by FactorCambio.
                            _currencyBox.Text = 0
                            _currencyBox.Text = Round(CDec(_reader("importedinforme")), Redondeo)
                            rowCabecera("Debito") = Round(CDec(_currencyBox.Text / FactorCambio), Redondeo)
                            _currencyBox.Text = 0
                            _currencyBox.Text = Round(CDec(_reader("importehinforme")), Redondeo)
                            rowCabecera("Haber") = Round(CDec(_currencyBox.Text / FactorCambio), Redondeo)
                        End If

                    Else
                        ' The divisor is the entry's COTIZACION2. When that is 0, the query's
                        ' COTIZACION4 average over the date range is used instead.
                        codmoneda = _reader("CODMONEDA")
                        cotizaciondolar = _reader("COTIZACION2")
                        If cotizaciondolar = 0 Then
                            cotizaciondolar = _reader("cotizacion4")
                        End If
                        ' An entry already in the report currency keeps its own debit and credit,
                        ' rounded to Redondeo places.
                        If MonInforme = _reader("CODMONEDA") Then
                            rowCabecera("Debito") = Round(CDec(_reader("imported")), Redondeo)
                            rowCabecera("Haber") = Round(CDec(_reader("importeh")), Redondeo)
                        Else
                            ' For an entry in the secondary currency, the amount multiplied by
                            ' COTIZACION1 is used as is, with no division.
                            If MonSecundaria = codmoneda Then
                                _currencyBox.Text = 0
                                _currencyBox.Text = Round(CDec(_reader("importedinforme")), Redondeo)
                                rowCabecera("Debito") = Round(CDec(_currencyBox.Text), Redondeo)
                                _currencyBox.Text = 0
                                _currencyBox.Text = Round(CDec(_reader("importehinforme")), Redondeo)
                                rowCabecera("Haber") = Round(CDec(_currencyBox.Text), Redondeo)
                            Else
                                ' Example: IMPORTED 100 and COTIZACION1 7000 give IMPORTEDINFORME
                                ' 700000. With COTIZACION2 0 and COTIZACION4 7100, this yields
                                ' 700000 / 7100 = 98.59 at Redondeo 2. If both rates are 0, the
                                ' division throws and the Catch below ends the read.
                                _currencyBox.Text = 0
                                _currencyBox.Text = Round(CDec(_reader("importedinforme")), Redondeo)
                                rowCabecera("Debito") = Round(CDec(_currencyBox.Text / cotizaciondolar), Redondeo)
                                _currencyBox.Text = 0
                                _currencyBox.Text = Round(CDec(_reader("importehinforme")), Redondeo)
                                rowCabecera("Haber") = Round(CDec(_currencyBox.Text / cotizaciondolar), Redondeo)
                            End If
                        End If

                    End If

                    ' c counts the detail rows added.
                    _dataSet.Tables("Detalle").Rows.Add(rowCabecera)
                    c += 1

                End While

            Catch ex As Exception
                ' An error while reading shows its text and stops the loop. Detail rows added
                ' before it remain in the returned DataSet.
                MsgBox(ex.ToString)

            Finally

                ' This runs whether or not the loop failed, so the reader and connection are
                ' closed and the connection is returned through Cerrar.
                _reader.Close()
                _connection.Close()

                _connectionManager.Cerrar(_connection)

            End Try


        Catch ex As Exception

            ' This covers failures before the inner Try, such as building the command or
            ' ExecuteReader. The connection is closed and returned only if it is still open.
            MsgBox(ex.ToString)
            If _connection IsNot Nothing AndAlso _connection.State <> ConnectionState.Closed Then
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End If

        End Try


        ' The result is the shared _dataSet instance itself, which the next call to this method
        ' disposes.
        Return (_dataSet)
    End Function

End Class
