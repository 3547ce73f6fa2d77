' Builds report DataSets for a purchase control ledger and a communication form, and computes
' account balances from journal entries. Both report methods load a template DataSet from an XML
' path into the shared ds field and add rows to its Cabecera and Detalle tables, replacing
' whatever ds held from the previous call. InfLibroCompraControl and Saldo query SQL Server
' through connections from BD.ABD, and each optional range filter applies only when both of its
' ends are set. FormularioDeComunicacion instead returns an open reader that the caller must
' close. MakeTable must run before MakeDsAbrir, which adds a blank row to the detalle table that
' MakeTable creates.
Partial Public Class Informes

    ''' <summary>
    ''' Returns one Detalle row for each purchase of company EmpCodigo that passes the filters, with
    ''' amounts expressed in currency MonInforme. It also adds one Cabecera row that describes the
    ''' filters applied.
    ''' </summary>
    Public Function InfLibroCompraControl(ByVal Direccion As String, _
                                      ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                      ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                      ByVal Desde_Fecha_Comprobante As String, ByVal Hasta_Fecha_Comprobante As String, _
                                      ByVal Desde_Numero_Comprobante As Long, ByVal Hasta_Numero_Comprobante As Long, _
                                      ByVal Desde_Numero_Compra As Long, ByVal Hasta_Numero_Compra As Long, _
                                      ByVal Desde_Fecha_Grabacion As String, ByVal Hasta_Fecha_Grabacion As String, _
                                      ByVal Nulo As Integer, ByVal NumeroDePagina As Boolean, _
                                      ByVal Filtro_No_Generar As Integer, ByVal Mostrar_Marca_No_Generar As Boolean, _
                                      ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, _
                                      ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, _
                                      ByVal Tamano_Titulo As String, _
                                      Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, _
                                      Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0 _
                                                                                                                        ) As DataSet
        ' This is the per-row divisor used when FactorCambio is 0; it is reset from COTIZACION2 on
        ' every row.
        Dim tempCotizacion2 As Decimal

        ' Each call discards the previous DataSet and reloads the template. The template must
        ' define Cabecera and Detalle tables with the Campo and Numero columns written below.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        ' The connection is opened before the Try, but its Finally closes it, so a failure inside
        ' the Try still releases the connection.
        ser = New BD.ABD
        cnn = ser.Abrir

        Try


            ' RangoFecha is built once and used twice: inside the COTIZACION3 subquery and at the
            ' end of the main WHERE, so the average rate covers the same dates as the listing. A
            ' date range applies only when both ends are non-empty. Nothing compares equal to ""
            ' in Visual Basic, so a missing end skips the filter.
            RangoFecha = ""
            If Desde_Fecha_Comprobante <> "" And Hasta_Fecha_Comprobante <> "" Then
                ' The column is converted with style 103 (dd/mm/yyyy), and the server casts the
                ' bounds from the parameter strings, so their text must be a date format the
                ' server can parse.
                RangoFecha = RangoFecha & "AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN " & _
                             "(cast(@DesdeFecComprobante AS DATETIME)) " & _
                             "AND (cast(@HastaFecComprobante AS DATETIME)) "
            End If
            If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then
                RangoFecha = RangoFecha & "AND CONVERT(DATETIME, COM.FECGRA, 103) BETWEEN " & _
                                          "(CAST(@DesdeFecGrabacion AS DATETIME)) " & _
                                          "AND (CAST(@HastaFecGrabacion AS DATETIME)) "
            End If

            sql = ""
            ' GRAVADAS, IMPUESTOS and EXENTAS are the stored amounts. The ...INF columns are
            ' multiplied by COTIZACION1 and returned as text by STR with three decimals (none for
            ' EXENTASINF); a null rate makes STR null, and ISNULL turns that into 0. COTIZACION3
            ' averages COTIZACION2 over all of the company's purchases in the date range, ignoring
            ' the other filters. DEBITO, CREDITO and NRO fall back to 0 when no matching account
            ' or journal entry is found.
            sql = " DECLARE @EMPRE AS NUMERIC(9) " & _
                  " SET @EMPRE = " & EmpCodigo & "  " & _
                  " SELECT COM.NUMCOMPROBANTE, COM.CODCOMPROBANTE, RTRIM(COMPRO.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
                  " ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, ISNULL (COM.CODMONEDA,0) AS CODMONEDA,  " & _
                  " CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONCOMPRA, COM.NUMCOMPRA,  " & _
                  " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, PRO.RUC, " & _
                  " COM.IMPORTEGRABADA AS GRAVADAS, COM.IMPORTEIVA AS IMPUESTOS, COM.IMPORTEEXENTA AS EXENTAS, " & _
                  " (COM.IMPORTEGRABADA + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, " & _
                  "ISNULL((" & _
                  "SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA " & _
                  "WHERE PLA.CODPLANCUENTA = COM.CUENTAD AND PLA.CODEMPRESA = @EMPRE),0) AS DEBITO, " & _
                  " ISNULL((" & _
                  "SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA " & _
                  "WHERE PLA.CODPLANCUENTA = COM.CUENTAH AND PLA.CODEMPRESA = @EMPRE),0) AS CREDITO, " & _
                  " ISNULL((SELECT A.NUMASIENTO FROM ASIENTOS A " & _
                  "WHERE A.CODEMPRESA = @EMPRE AND A.CODASIENTO = COM.CODASIENTO)              " & _
                  ",0) AS NRO, COM.ACCION, " & _
                  " ISNULL (STR ((COM.IMPORTEBASEIMPO * COM.COTIZACION1),15,3),0) AS GRAVADASINF," & _
                  "ISNULL (STR ((COM.IMPORTEIVA * COM.COTIZACION1),15,3),0) AS IMPUESTOSINF, " & _
                  " ISNULL (STR (((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA)* (COM.COTIZACION1)),15,3),0) AS TOTALINF, " & _
                  " ISNULL (STR ((COM.IMPORTEEXENTA * COM.COTIZACION1),15,0),0)  AS EXENTASINF," & _
                  " ISNULL ((select AVG (com.cotizacion2)  " & _
                  " FROM CONCOMPRAS COM, PROVEEDOR PRO   " & _
                  " WHERE COM.CODEMPRESA = @EMPRE And PRO.CODPROVEEDOR = COM.CODPROVEEDOR  " & _
                  " " & RangoFecha & " " & _
                  " ),0) AS COTIZACION3  " & _
                  " FROM CONCOMPRAS COM, PROVEEDOR PRO, TIPOCOMPROBANTE COMPRO	 " & _
                  " WHERE COM.CODEMPRESA = @EMPRE AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR	 " & _
                  " AND COM.CODCOMPROBANTE = COMPRO.CODCOMPROBANTE	"

            ' Nulo 1 keeps only purchases linked to a journal entry, and 2 keeps only those
            ' without one; any other value adds no condition.
            Select Case Nulo
                Case 1
                    sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                Case 2
                    sql = sql & " AND COM.CODASIENTO IS NULL "
            End Select

            ' Case 1 and any unlisted value leave ACCION unfiltered. Case 2 keeps ACCION 1 or 2,
            ' the same values that are later marked with an asterisk, and case 3 keeps ACCION 0.
            Select Case Filtro_No_Generar
                Case 1
                Case 2
                    sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                Case 3
                    sql = sql & " AND COM.ACCION = 0 "
            End Select

            ' Numeric ranges apply only when both ends are nonzero, so a 0 at either end disables
            ' the filter.
            If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If

            If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If

            If Desde_Numero_Comprobante <> 0 And Hasta_Numero_Comprobante <> 0 Then
                sql = sql & " AND COM.NUMCOMPROBANTE BETWEEN " & Desde_Numero_Comprobante & _
                        "  AND " & Hasta_Numero_Comprobante & ""
            End If
            If Desde_Numero_Compra <> 0 And Hasta_Numero_Compra <> 0 Then
                sql = sql & " AND COM.NUMCOMPRA      BETWEEN " & Desde_Numero_Compra & _
                            " AND " & Hasta_Numero_Compra & "   "
            End If
            ' The date conditions are appended last. Rows are ordered by date, then voucher type,
            ' then voucher number.
            sql = sql & RangoFecha & _
                        " ORDER BY COM.FECCOMPROBANTE, COM.CODCOMPROBANTE, " & _
                        " COM.NUMCOMPROBANTE  "

            ' All four date parameters are added even when RangoFecha does not reference them.
            ' If(x, "") passes an empty string in place of Nothing, so AddWithValue always
            ' receives a value.
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@DesdeFecComprobante", If(Desde_Fecha_Comprobante, ""))
            cmd.Parameters.AddWithValue("@HastaFecComprobante", If(Hasta_Fecha_Comprobante, ""))
            cmd.Parameters.AddWithValue("@DesdeFecGrabacion", If(Desde_Fecha_Grabacion, ""))
            cmd.Parameters.AddWithValue("@HastaFecGrabacion", If(Hasta_Fecha_Grabacion, ""))
            dar = cmd.ExecuteReader
            While dar.Read
                Dim nFila As DataRow = ds.Tables("Detalle").NewRow
                ' CDate parses the dd/mm/yyyy text under the current culture. Numero10 gets the
                ' two-digit month and Campo10 the month name in that culture.
                Dim FechaPaso = CDate(dar.Item("FECCOMPROBANTE"))
                nFila.Item("Numero10") = Format(FechaPaso, "MM")
                nFila.Item("Campo10") = Format(FechaPaso, "MMMM")
                nFila.Item("Numero11") = dar.Item("CODCOMPROBANTE")
                nFila.Item("Campo11") = dar.Item("DESCOMPROBANTE")
                nFila.Item("Campo1") = dar.Item("NUMCOMPROBANTE")
                nFila.Item("Campo2") = dar.Item("FECCOMPROBANTE")
                nFila.Item("Campo3") = dar.Item("PROVEEDOR")
                nFila.Item("Campo4") = dar.Item("RUC")
                nFila.Item("Campo5") = dar.Item("NUMCOMPRA")
                nFila.Item("Campo9") = EmpDescripcion
                nFila.Item("Numero4") = dar.Item("DEBITO")
                nFila.Item("Numero5") = dar.Item("CREDITO")
                nFila.Item("Numero6") = dar.Item("NRO")
                ' When FactorCambio is given, purchases already in MonInforme keep their stored
                ' amounts, and all others take the rate-multiplied amount divided by FactorCambio.
                ' For example, a base of 100 at COTIZACION1 7000 arrives as "700000.000", and
                ' FactorCambio 7000 turns it back into 100.
                If FactorCambio <> 0 Then
                    If MonInforme = dar.Item("CODMONEDA") Then
                        nFila.Item("Numero1") = dar.Item("GRAVADAS")
                        nFila.Item("Numero2") = dar.Item("IMPUESTOS")
                        nFila.Item("Numero3") = dar.Item("EXENTAS")
                    Else
                        ' The INF values arrive as strings, so each one passes through
                        ' aux.TextoSQL before CDbl converts it.
                        aux.Text = 0
                        aux.Text = dar.Item("GRAVADASINF")
                        aux.TextoSQL(aux.Text)
                        nFila.Item("Numero1") = CDbl(aux.Text) / FactorCambio
                        aux.Text = dar.Item("IMPUESTOSINF")
                        aux.TextoSQL(aux.Text)
                        nFila.Item("Numero2") = CDbl(aux.Text) / FactorCambio
                        aux.Text = dar.Item("EXENTASINF")
                        aux.TextoSQL(aux.Text)
                        nFila.Item("Numero3") = CDbl(aux.Text) / FactorCambio
                    End If
                Else
                    ' Without FactorCambio, the divisor is this purchase's COTIZACION2. When that
                    ' is 0, the divisor falls back to COTIZACION3, the average over the date
                    ' range.
                    tempCotizacion2 = dar.Item("COTIZACION2")
                    If tempCotizacion2 = 0 Then
                        tempCotizacion2 = dar.Item("cotizacion3")
                    End If
                    If MonInforme = dar.Item("CODMONEDA") Then
                        nFila.Item("Numero1") = dar.Item("GRAVADAS")
                        nFila.Item("Numero2") = dar.Item("IMPUESTOS")
                        nFila.Item("Numero3") = dar.Item("EXENTAS")
                    Else
                        ' Purchases in MonSecundaria keep the rate-multiplied text unchanged, with
                        ' no division.
                        If MonSecundaria = dar.Item("CODMONEDA") Then
                            aux.Text = 0
                            aux.Text = dar.Item("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            nFila.Item("Numero1") = aux.Text
                            aux.Text = dar.Item("IMPUESTOSINF")
                            aux.TextoSQL(aux.Text)
                            nFila.Item("Numero2") = aux.Text
                            aux.Text = dar.Item("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            nFila.Item("Numero3") = aux.Text
                        Else
                            ' Any other currency is divided by the row's rate; for example,
                            ' "700000.000" with a rate of 7000 gives 100.
                            aux.Text = 0
                            aux.Text = dar.Item("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            nFila.Item("Numero1") = CDbl(aux.Text) / tempCotizacion2
                            aux.Text = dar.Item("IMPUESTOSINF")
                            aux.TextoSQL(aux.Text)
                            nFila.Item("Numero2") = CDbl(aux.Text) / tempCotizacion2
                            aux.Text = dar.Item("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            nFila.Item("Numero3") = CDbl(aux.Text) / tempCotizacion2
                        End If
                    End If
                End If
                ' Val reads ACCION as a number. Rows with ACCION 1 or 2 get "*" in Campo15, but
                ' only when Mostrar_Marca_No_Generar is set.
                If Val(dar.Item("ACCION")) = 1 Or Val(dar.Item("ACCION")) = 2 Then
                    If Mostrar_Marca_No_Generar Then
                        nFila.Item("Campo15") = "*"
                    End If
                End If
                ds.Tables("Detalle").Rows.Add(nFila)
            End While
            ' One header row is always added, even when the query returns no rows. Each pair of
            ' filter labels is filled under the same both-ends condition that controls the SQL
            ' filter.
            Dim Fila As DataRow = ds.Tables("Cabecera").NewRow
            If Desde_Fecha_Comprobante <> "" And Hasta_Fecha_Comprobante <> "" Then
                Fila.Item("Campo1") = "Desde Fecha " & Desde_Fecha_Comprobante
                Fila.Item("Campo2") = "Hasta Fecha " & Hasta_Fecha_Comprobante
            End If
            If Desde_Numero_Comprobante <> 0 And Hasta_Numero_Comprobante <> 0 Then
                Fila.Item("Campo3") = "Desde Nº Comprobante " & Desde_Numero_Comprobante
                Fila.Item("Campo4") = "Hasta Nº Comprobante " & Hasta_Numero_Comprobante
            End If
            If Desde_Numero_Compra <> 0 And Hasta_Numero_Compra <> 0 Then
                Fila.Item("Campo5") = "Desde Nº Compra " & Desde_Numero_Compra
                Fila.Item("Campo6") = "Hasta Nº Compra " & Hasta_Numero_Compra
            End If
            If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then
                Fila.Item("Campo7") = "Desde Fecha de Grabación " & Desde_Fecha_Grabacion
                Fila.Item("Campo8") = "Hasta Fecha de Grabación" & Hasta_Fecha_Grabacion
            End If
            ' Numero10 is set to 1 only when page numbers are not wanted; otherwise it stays
            ' empty.
            If Not NumeroDePagina Then
                Fila.Item("Numero10") = 1
            End If
            ' Val returns 0 for empty or non-numeric leading text, so the title size then defaults
            ' to 14. For example, "abc" gives 14 and "18pt" gives 18.
            If Val(Tamano_Titulo) = 0 Then
                Tamano_Titulo = 14
            End If
            Fila.Item("Numero15") = Val(Tamano_Titulo)
            ds.Tables("Cabecera").Rows.Add(Fila)

        Catch ex As Exception
            ' Exceptions are rethrown unchanged, and the Finally still closes the reader and the
            ' connection.
            Throw
        Finally
            If dar IsNot Nothing Then dar.Close()
            cnn.Close()
        End Try
        ' ds is a shared field, so the DataSet returned here is the same object that the next
        ' report call will dispose and replace.
        Return (ds)

    End Function

    ''' <summary>
    ''' Returns the company's fiscal and contact data, joined with its CONPARAMETRO settings, as an
    ''' open reader. The query joins through sucursal without a branch filter, so a company with
    ''' several branches yields one row for each branch whose zone, city and department exist. The
    ''' reader uses CommandBehavior.CloseConnection, so closing the reader also closes the
    ''' connection.
    ''' </summary>
    Public Function FormularioDeComunicacion(ByVal Codigo_De_Empresa As Long) As SqlClient.SqlDataReader

        ser = New BD.ABD
        cnn = ser.Abrir

        sql = ""
        sql = " select rtrim(e.nomcontribuyente) as nomcontribuyente, rtrim(e.ruccontribuyente) as ruccontribuyente, " & _
              "ISNULL(CUENTARESULTADO, 0) AS CUENTARESULTADO," & _
              "ISNULL(CUENTAREVALUO, 0) AS CUENTAREVALUO, " & _
              "ISNULL(CUENTAVENTA, 0) AS CUENTAVENTA, " & _
              "ISNULL(CUENTADEPRECIACION, 0) AS CUENTADEPRECIACION, " & _
              " rtrim(e.direccion) as direccion, rtrim(z.DESZONA) as DESZONA, RTRIM(C.DESCIUDAD) AS DESCIUDAD,  " & _
              " rtrim(d.desdepartamento) as desdepartamento, rtrim(e.telefono) as telefono, rtrim(e.email) as email, " & _
              "RTRIM(P.FORMULARIONRO) AS FORMULARIONRO, RTRIM(P.NROORDEN2) AS NROORDEN2,  " & _
              " RTRIM(P.NOMCONTADOR) AS NOMCONTADOR, RTRIM(P.RUCCONTADOR) AS RUCCONTADOR  " & _
              " from empresa e, zona z, sucursal s, departamento d, ciudad c, CONPARAMETRO P  " & _
              " where s.codempresa = e.codempresa and s.codzona = z.codzona AND Z.CODCIUDAD = C.CODCIUDAD " & _
              " AND C.CODDEPARTAMENTO = D.CODDEPARTAMENTO AND P.CODEMPRESA = E.CODEMPRESA " & _
              "AND E.CODEMPRESA = " & Codigo_De_Empresa & "  "

        Try

            cmd = New SqlClient.SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

            Return (dr)

        Catch
            ' When the command fails, no reader exists to close the connection, so it is closed
            ' here before the exception is rethrown.
            cnn.Close()
            Throw
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Builds the communication form purely from caller values, with no database access. CCampo1 to
    ''' CCampo15 fill a single Cabecera row, and DCampo1 to DCampo14 plus DNumero1 to DNumero14 fill
    ''' a single Detalle row.
    ''' </summary>
    Public Function InfFormularioDeComunicacion(ByVal Direccion As String, _
                                                 ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                                 ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                                 ByVal CCampo1 As String, ByVal CCampo2 As String, _
                                                 ByVal CCampo3 As String, ByVal CCampo4 As String, _
                                                 ByVal CCampo5 As String, ByVal CCampo6 As String, _
                                                 ByVal CCampo7 As String, ByVal CCampo8 As String, _
                                                 ByVal CCampo9 As String, ByVal CCampo10 As String, _
                                                 ByVal CCampo11 As String, ByVal CCampo12 As String, _
                                                 ByVal CCampo13 As String, ByVal CCampo14 As String, _
                                                 ByVal CCampo15 As String, ByVal DCampo1 As String, _
                                                 ByVal DCampo2 As String, ByVal DCampo3 As String, _
                                                 ByVal DCampo4 As String, ByVal DCampo5 As String, _
                                                 ByVal DCampo6 As String, ByVal DCampo7 As String, _
                                                 ByVal DCampo8 As String, ByVal DCampo9 As String, _
                                                 ByVal DCampo10 As String, ByVal DCampo11 As String, _
                                                 ByVal DCampo12 As String, ByVal DCampo13 As String, _
                                                 ByVal DCampo14 As String, ByVal DNumero1 As Long, _
                                                 ByVal DNumero2 As Long, ByVal DNumero3 As Long, _
                                                 ByVal DNumero4 As Long, ByVal DNumero5 As Long, _
                                                 ByVal DNumero6 As Long, ByVal DNumero7 As Long, _
                                                 ByVal DNumero8 As Long, ByVal DNumero9 As Long, _
                                                 ByVal DNumero10 As Long, ByVal DNumero11 As Long, _
                                                 ByVal DNumero12 As Long, ByVal DNumero13 As Long, _
                                                 ByVal DNumero14 As Long _
                                                 ) As DataSet

        ' Uses the same template reload as the purchase report. The template must contain Cabecera
        ' and Detalle tables with these column names.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        Dim Fila As DataRow = ds.Tables("Cabecera").NewRow

        Fila.Item("Campo1") = CCampo1
        Fila.Item("Campo2") = CCampo2
        Fila.Item("Campo3") = CCampo3
        Fila.Item("Campo4") = CCampo4
        Fila.Item("Campo5") = CCampo5
        Fila.Item("Campo6") = CCampo6
        Fila.Item("Campo7") = CCampo7
        Fila.Item("Campo8") = CCampo8
        Fila.Item("Campo9") = CCampo9
        Fila.Item("Campo10") = CCampo10
        Fila.Item("Campo11") = CCampo11
        Fila.Item("Campo12") = CCampo12
        Fila.Item("Campo13") = CCampo13
        Fila.Item("Campo14") = CCampo14
        Fila.Item("Campo15") = CCampo15
        ds.Tables("Cabecera").Rows.Add(Fila)

        Dim Fila3 As DataRow = ds.Tables("Detalle").NewRow

        Fila3.Item("Campo1") = DCampo1
        Fila3.Item("Campo2") = DCampo2
        Fila3.Item("Campo3") = DCampo3
        Fila3.Item("Campo4") = DCampo4
        Fila3.Item("Campo5") = DCampo5
        Fila3.Item("Campo6") = DCampo6
        Fila3.Item("Campo7") = DCampo7
        Fila3.Item("Campo8") = DCampo8
        Fila3.Item("Campo9") = DCampo9
        Fila3.Item("Campo10") = DCampo10
        Fila3.Item("Campo11") = DCampo11
        Fila3.Item("Campo12") = DCampo12
        Fila3.Item("Campo13") = DCampo13
        Fila3.Item("Campo14") = DCampo14

        Fila3.Item("Numero1") = DNumero1
        Fila3.Item("Numero2") = DNumero2
        Fila3.Item("Numero3") = DNumero3
        Fila3.Item("Numero4") = DNumero4
        Fila3.Item("Numero5") = DNumero5
        Fila3.Item("Numero6") = DNumero6
        Fila3.Item("Numero7") = DNumero7
        Fila3.Item("Numero8") = DNumero8
        Fila3.Item("Numero9") = DNumero9
        Fila3.Item("Numero10") = DNumero10
        Fila3.Item("Numero11") = DNumero11
        Fila3.Item("Numero12") = DNumero12
        Fila3.Item("Numero13") = DNumero13
        Fila3.Item("Numero14") = DNumero14

        ds.Tables("Detalle").Rows.Add(Fila3)

        Return (ds)

    End Function

    ''' <summary>
    ''' Returns a six-element array for the accounts whose number starts with Cuenta. Index 2 holds
    ''' total debits, index 3 total credits, index 1 the balance, and index 4 its side (1 for debit,
    ''' 2 for credit); indexes 0 and 5 stay 0. Each amount is multiplied by its entry's COTIZACION1,
    ''' divided by FC and rounded to Redondeo decimals.
    ''' </summary>
    Public Function Saldo(ByVal Cuenta As String, ByVal EmpCodigo As Long, _
                   ByVal SucCodigo As Long, ByVal Desde As String, _
                   ByVal Hasta As String, ByVal Activo As String, _
                   ByVal Pasivo As String, ByVal Patrimonio As String, _
                   ByVal Ingresos As String, ByVal Egresos As String, _
                   ByVal Resultados As String, ByVal Futuro1 As String, _
                   ByVal Futuro2 As String, ByVal Desde_Centro_De_Costos As Long, _
                   ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, _
                   ByVal Hasta_Sucursal As Long, _
                   Optional ByVal FC As Integer = 0, _
                   Optional ByVal Redondeo As Integer = 0) As Decimal()


        Dim DebeGs As Decimal
        Dim HaberGs As Decimal
        Dim SaldoEnTabla As Decimal()
        ' ReDim(5) gives indexes 0 to 5, all starting at 0.
        ReDim SaldoEnTabla(5)
        If FC = 0 Then FC = 1

        Dim Primer_Nro_Plan_Cuenta As Integer
        Dim dr As SqlClient.SqlDataReader
        Dim codplancuenta As Long
        Dim NumeroPlanCuenta As String
        Dim DescripPlanCuenta As String

        Try

            ' cnnPer is a shared connection that is opened only when no database is set on it.
            ' This method does not close it, so later calls reuse it.
            If cnnPer.Database = "" Then
                cnnPer = New SqlClient.SqlConnection
                ser = New BD.ABD
                cnnPer = ser.Abrir
            End If

        Catch ex As Exception
            Throw
        End Try

        Try

            sql = ""
            ' Only entries with eliminado = 0 and marcacierre = 0 whose date falls in the range
            ' are counted. Debe and Haber are each line's amount multiplied by its header's
            ' COTIZACION1.
            sql = " DECLARE @Desde datetime, @Hasta datetime, @Cuenta char(30), @Empre  numeric(9)					 " & _
                         "            set @Empre 		= " & EmpCodigo & "										" & _
                         "                            set @Desde		= cast(@pDesde AS DATETIME)									" & _
                         "                            set @Hasta		= cast(@pHasta AS DATETIME)								" & _
                         "                            set @Cuenta       = @pCuenta										" & _
                         "                            select d.codplancuenta, rtrim(p.desplancuenta) as DesPlanCuenta, p.numplancuenta, (d.Imported * a.cotizacion1) as Debe, (a.cotizacion1 * d.ImporteH) as Haber	    " & _
                         " from detasiento d, asientos a, plancuentas p									" & _
                         "                where d.codasiento = a.codasiento and d.codplancuenta =  p.codplancuenta						" & _
                         "                AND a.eliminado = 0 AND a.marcacierre = 0 " & _
                         "AND a.codempresa = @empre								" & _
                         "                and (CONVERT(datetime, a.fechaasiento, 103) BETWEEN								" & _
                         "                (cast(@Desde AS DATETIME)) AND (cast(@Hasta AS DATETIME)))	 "

            If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                sql = sql & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If

            If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                sql = sql & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If

            ' Each account number is padded with zeros to 13 characters according to its length
            ' (1, 3, 5, 7 or 10) and then matched by prefix against the trimmed Cuenta. For
            ' example, "1" becomes "1000000000000" and "101" becomes "1010000000000", so Cuenta
            ' "101" selects the second but not the first. Numbers of any other length pad to NULL
            ' and never match.
            sql = sql & " " & _
                         "AND d.codplancuenta  in ( 												 " & _
                         "                                         select c.codplancuenta from plancuentas c " & _
                         "where c.codempresa = @Empre and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' " & _
                         "when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' " & _
                         "when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta " & _
                         "from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) like(rtrim(@Cuenta) + '%'))  "

            cmd = New SqlClient.SqlCommand(sql, cnnPer)
            cmd.Parameters.AddWithValue("@pDesde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@pHasta", If(Hasta, ""))
            cmd.Parameters.AddWithValue("@pCuenta", If(Cuenta, ""))
            dr = cmd.ExecuteReader

            Try
                While dr.Read

                    NumeroPlanCuenta = CStr(dr.Item("numplancuenta"))
                    DescripPlanCuenta = CStr(dr.Item("desplancuenta"))
                    ' FC divides every amount; its default of 0 is taken as 1 above.
                    DebeGs = DebeGs + (dr.Item("debe") / FC)
                    ' Rounding is applied after every row rather than once at the end. With
                    ' Redondeo 0, two debits of 1.4 give 1 and then Round(2.4) = 2, whereas
                    ' rounding the final sum would give 3.
                    HaberGs = HaberGs + (dr.Item("haber") / FC)

                    Dim Round As Double
                    Dim Round2 As Double
                    Round = DebeGs
                    DebeGs = Math.Round(Round, Redondeo)
                    Round2 = HaberGs
                    HaberGs = Math.Round(Round2, Redondeo)

                    ' This keeps the first digit of the last row read, so the side chosen below
                    ' depends on that row's account. With no rows, it stays 0.
                    Primer_Nro_Plan_Cuenta = NumeroPlanCuenta.Substring(0, 1)
                    codplancuenta = dr.Item("codplancuenta")

                End While

            Catch ex As Exception
                ' Results are stored only after the loop, so a failure while reading returns the
                ' array still at its initial zeros. The inner Finally still closes the reader.
                Return (SaldoEnTabla)
            Finally
                dr.Close()
            End Try

            SaldoEnTabla(2) = DebeGs
            SaldoEnTabla(3) = HaberGs

            ' Each matching class overwrites the one before it. Activo and Egresos give debit
            ' minus credit with side 1; the other four give credit minus debit with side 2. For
            ' example, debits of 500 and credits of 200 give 300 on an Activo account and -300 on
            ' a Pasivo account.
            If Primer_Nro_Plan_Cuenta = Val(Activo) Then
                SaldoEnTabla(4) = 1
                SaldoEnTabla(1) = DebeGs - HaberGs
            End If

            If Primer_Nro_Plan_Cuenta = Val(Pasivo) Then
                SaldoEnTabla(4) = 2
                SaldoEnTabla(1) = HaberGs - DebeGs
            End If

            If Primer_Nro_Plan_Cuenta = Val(Patrimonio) Then
                SaldoEnTabla(4) = 2
                SaldoEnTabla(1) = HaberGs - DebeGs
            End If

            If Primer_Nro_Plan_Cuenta = Val(Ingresos) Then
                SaldoEnTabla(4) = 2
                SaldoEnTabla(1) = HaberGs - DebeGs
            End If

            If Primer_Nro_Plan_Cuenta = Val(Egresos) Then
                SaldoEnTabla(4) = 1
                SaldoEnTabla(1) = DebeGs - HaberGs
            End If

            If Primer_Nro_Plan_Cuenta = Val(Resultados) Then
                SaldoEnTabla(4) = 2
                SaldoEnTabla(1) = HaberGs - DebeGs
            End If

        Finally

        End Try

        ' Mod keeps the sign of the balance, so only a positive balance with a fractional part is
        ' reduced by 0.000001 through Double. For example, 10.5 becomes 10.499999, while negative
        ' and whole balances pass through unchanged.
        If SaldoEnTabla(1) Mod 1 > 0 Then
            Dim SaldoCuenta As Double
            SaldoCuenta = SaldoEnTabla(1)
            SaldoEnTabla(1) = SaldoCuenta - 0.000001
        End If

        Return (SaldoEnTabla)

    End Function

    ''' <summary>
    ''' Creates a new detalle table with four Decimal total columns, replacing any table the field
    ''' held before.
    ''' </summary>
    Private Sub MakeTable()

        detalle = New DataTable("detalle")

        Dim TotalM As New DataColumn("Total", GetType(Decimal))
        Dim Total2M As New DataColumn("Total2", GetType(Decimal))
        Dim TotalBalanceM As New DataColumn("TotalBalance", GetType(Decimal))
        Dim Total2BalanceM As New DataColumn("Total2Balance", GetType(Decimal))

        detalle.Columns.Add(TotalM)
        detalle.Columns.Add(Total2M)
        detalle.Columns.Add(TotalBalanceM)
        detalle.Columns.Add(Total2BalanceM)

    End Sub

    ''' <summary>
    ''' Creates a new Acumular table with two Decimal columns, replacing any earlier one.
    ''' </summary>
    Private Sub MakeTableAcumular()

        Acumular = New DataTable("Acumular")

        Dim TotalM As New DataColumn("TotalAcumular", GetType(Decimal))
        Dim Total2M As New DataColumn("Total2Acumular", GetType(Decimal))

        Acumular.Columns.Add(TotalM)
        Acumular.Columns.Add(Total2M)

    End Sub

    ''' <summary>
    ''' Adds one row to detalle with every column DBNull, so MakeTable must have run first.
    ''' </summary>
    Private Sub MakeDsAbrir()

        Dim filavar As DataRow = detalle.NewRow
        detalle.Rows.Add(filavar)

    End Sub

End Class
