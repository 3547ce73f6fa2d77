' Builds the data for a sales-book report. The DataSet's layout is read from an XML file. The
' company's sales vouchers are then queried with optional filters for posting status, action, cost
' center, branch and date, and each voucher becomes one Detalle row with its amounts shown in the
' report currency. A second query over the company and its accounting parameters fills the single
' Cabecera row with the taxpayer name, the tax id and the title size. The method works through
' shared fields of the partial class (ds, ser, cnn, sql, cmd, dar, aux), so the voucher reader
' must be closed before the header query reuses cmd and dar on the same connection.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource

Partial Public Class Informes


    ''' <summary>
    ''' FactorCambio chooses how converted amounts are computed. When it is nonzero, the
    ''' amount-times-COTIZACION1 values are divided by it. When it is zero, each voucher's own
    ''' COTIZACION2 (or the period average) is used instead. MonInforme and MonSecundaria are
    ''' compared against each voucher's CODMONEDA to decide whether any conversion happens. Each
    ''' range pair filters only when both of its bounds are nonzero.
    ''' </summary>
    Public Function InfLibroVenta(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String,
                                       ByVal Fecha_Desde As String, ByVal Fecha_Hasta As String, ByVal Nulo As Integer, ByVal MostrarCabecera As Boolean, ByVal Filtro_No_Generar As Integer, ByVal Mostrar_Marca_No_Generar As Boolean,
                                       ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String,
                                        Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0,
                                          Optional ByVal MonSecundaria As Integer = 0, Optional ByVal Redondeo As Integer = 0) As DataSet
        ' Holds the per-row divisor in the zero-FactorCambio path.
        Dim tempCotizacion2 As Decimal
        ds.Dispose()
        ds = New DataSet
        ' ReadXml loads both the schema and any rows stored in the file. So the Detalle and
        ' Cabecera tables and their Campo/Numero columns must be defined there, and any rows the
        ' file already holds stay ahead of the rows added below.
        ds.ReadXml(Direccion)
        ser = New BD.ABD
        ' The connection stays open through both queries and is closed only after the header row
        ' is read, or in the error handler.
        cnn = ser.Abrir
        Try
            sql = ""
            ' The *INF columns hold each amount times COTIZACION1 as text from STR. Taxed, tax and
            ' total keep 3 decimals; exempt keeps none. COTIZACION3 averages COTIZACION2 over all
            ' of the company's vouchers in the date range, ignoring the status, center and branch
            ' filters below.
            sql = " SELECT COM.NUMCOMPROBANTE,ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, " &
                                "ISNULL (COM.CODMONEDA,0) AS CODMONEDA,CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE," &
                                " COM.CODCONVENTAS, COM.NUMVENTA,    COM.DESDETICKET, COM.HASTATICKET, " &
                                "(RTRIM(CLI.APELLIDO) + ' ' + RTRIM(CLI.NOMBRE)) AS CLIENTES, RTRIM(CLI.RUC) AS RUC, RTRIM(CLI.NUMCEDULA) AS NUMCEDULA, " &
                                "  COM.IMPORTEBASEIMPO  AS GRAVADAS, COM.IMPORTEIVA  AS IMPUESTOS, ISNULL(COM.ACCION, 0) AS ACCION, ISNULL(COM.ANULADO,0) AS ANULADO, COM.IMPORTEEXENTA  AS EXENTAS, " &
                                "  (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, " &
                                " ISNULL (STR ((COM.IMPORTEBASEIMPO * COM.COTIZACION1),15,3),0) AS GRAVADASINF," &
                                "ISNULL (STR ((COM.IMPORTEIVA * COM.COTIZACION1),15,3),0) AS IMPUESTOSINF, " &
                                " ISNULL (STR (((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA)* (COM.COTIZACION1)),15,3),0) AS TOTALINF, " &
                                "  ISNULL (STR ((COM.IMPORTEEXENTA * COM.COTIZACION1),15,0),0)  AS EXENTASINF, " &
                                " ISNULL ((select AVG (com.cotizacion2)  FROM CONVENTAS COM, CLIENTES CLI  " &
                                " WHERE COM.CODEMPRESA = " & EmpCodigo & "  AND CLI.CODCLIENTE = COM.CODCLIENTE " &
                                " AND cast(COM.FECCOMPROBANTE as datetime) BETWEEN cast(@FechaDesde as datetime) AND cast(@FechaHasta as datetime) " &
                                "),0) AS COTIZACION3  " &
                                " FROM CONVENTAS COM, CLIENTES CLI  " &
                                " WHERE COM.CODEMPRESA = " & EmpCodigo & "  AND CLI.CODCLIENTE = COM.CODCLIENTE "
            ' 0 keeps every voucher, 1 keeps only vouchers with an accounting entry (CODASIENTO),
            ' and 2 keeps only those without one.
            Select Case Nulo
                Case 0
                Case 1
                    sql += " AND COM.CODASIENTO IS NOT NULL "
                Case 2
                    sql += " AND COM.CODASIENTO IS NULL "
            End Select
            ' 1 adds no filter, 2 keeps vouchers with ACCION 1 or 2, and 3 keeps those with ACCION
            ' 0. The rows kept by 2 are the same ones that can get the "*" mark further down.
            Select Case Filtro_No_Generar
                Case 1
                Case 2
                    sql += " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                Case 3
                    sql += " AND COM.ACCION = 0 "
            End Select

            ' Because both bounds must be nonzero, a range such as 5 to 0 applies no cost-center
            ' filter at all.
            If (Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0) Then
                sql = sql + " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If

            If (Desde_Sucursal <> 0 And Hasta_Sucursal <> 0) Then
                sql = sql + " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If

            ' Sorting uses style 102 (yyyy.mm.dd), so the text order matches calendar order.
            ' Sorting on the style-103 display column would put 02/03 ahead of 15/01.
            sql = sql + " AND cast(COM.FECCOMPROBANTE as datetime) BETWEEN cast(@FechaDesde as datetime) AND cast(@FechaHasta as datetime) " & " ORDER BY CONVERT(char(10), COM.FECCOMPROBANTE, 102), COM.NUMCOMPROBANTE "

            cmd = New SqlCommand(sql, cnn)
            ' A Nothing date is sent as an empty string. Both values are cast to datetime in SQL,
            ' so the caller must pass text that SQL Server can cast.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
            dar = cmd.ExecuteReader
            Dim fila As DataRow
            Dim Fecha As Date
            Dim Accion As String
            Accion = ""

            While dar.Read
                fila = ds.Tables("Detalle").NewRow
                fila.Item("Campo1") = dar.Item("NUMVENTA")
                fila.Item("Campo2") = dar.Item("NUMCOMPROBANTE")
                fila.Item("Campo3") = dar.Item("FECCOMPROBANTE")
                ' FECCOMPROBANTE arrives as dd/mm/yyyy text, and the implicit conversion to Date
                ' follows the current culture's date format.
                Fecha = dar.Item("FECCOMPROBANTE")
                ' An annulled voucher keeps its row but reports zero in all four amounts, and the
                ' client name gets the (ANULADO) suffix.
                If dar.Item("ANULADO") = 1 Then
                    fila.Item("Campo4") = dar.Item("CLIENTES") & "(ANULADO)"
                    fila.Item("Numero1") = 0
                    fila.Item("Numero2") = 0
                    fila.Item("Numero3") = 0
                    fila.Item("Numero4") = 0
                Else
                    ' Example: GRAVADAS 100 with COTIZACION1 7000 gives GRAVADASINF "700000.000";
                    ' with FactorCambio 7000 the result is 100 in Numero1.
                    If FactorCambio <> 0 Then
                        If MonInforme = dar.Item("CODMONEDA") Then 'VAMOS A LA IMPRESION DE CUALQUIER MONEDA PRINCIPAL O SECUNDARIA
                            If MonSecundaria = dar.Item("codmoneda") Then ' SI ESTA EN MONEDA EXTRANJERA
                                aux.Text = 0
                                aux.Text = dar.Item("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero1") = CDbl(aux.Text) / FactorCambio

                                aux.Text = dar.Item("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero2") = CDbl(aux.Text) / FactorCambio

                                aux.Text = dar.Item("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero3") = CDbl(aux.Text) / FactorCambio

                                aux.Text = dar.Item("TOTALINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero4") = CDbl(aux.Text) / FactorCambio
                            Else ' ESTA EN MONEDA PRINCIPAL
                                ' The voucher is already in the report currency, and that currency
                                ' is not the secondary one, so the raw amounts are used unchanged.
                                fila.Item("Numero1") = dar.Item("GRAVADAS")
                                fila.Item("Numero2") = dar.Item("IMPUESTOS")
                                fila.Item("Numero3") = dar.Item("EXENTAS")
                                fila.Item("Numero4") = dar.Item("TOTAL")
                            End If
                        Else 'VAMOS A CONVERTIR TODOS LOS IMPORTES
                            ' When the voucher currency differs from the report currency, every
                            ' amount is converted through the same divide-by-FactorCambio path.
                            aux.Text = 0
                            aux.Text = dar.Item("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            fila.Item("Numero1") = CDbl(aux.Text) / FactorCambio

                            aux.Text = dar.Item("IMPUESTOSINF")
                            aux.TextoSQL(aux.Text)
                            fila.Item("Numero2") = CDbl(aux.Text) / FactorCambio

                            aux.Text = dar.Item("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            fila.Item("Numero3") = CDbl(aux.Text) / FactorCambio

                            aux.Text = dar.Item("TOTALINF")
                            aux.TextoSQL(aux.Text)
                            fila.Item("Numero4") = CDbl(aux.Text) / FactorCambio
                        End If
                    Else
                        ' A voucher without its own COTIZACION2 falls back to the period average.
                        tempCotizacion2 = dar.Item("COTIZACION2")
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = dar.Item("cotizacion3")
                        End If
                        ' When the voucher currency equals the report currency, no conversion is
                        ' done, whatever the rates are.
                        If MonInforme = dar.Item("CODMONEDA") Then 'VAMOS A LA IMPRESION DE CUALQUIER MONEDA PRINCIPAL O SECUNDARIA
                            fila.Item("Numero1") = dar.Item("GRAVADAS")
                            fila.Item("Numero2") = dar.Item("IMPUESTOS")
                            fila.Item("Numero3") = dar.Item("EXENTAS")
                            fila.Item("Numero4") = dar.Item("TOTAL")
                        Else 'VAMOS A CONVERTIR TODOS LOS IMPORTES
                            ' For a voucher in the secondary currency, the
                            ' amount-times-COTIZACION1 text is stored as it is, with no division.
                            If MonSecundaria = dar.Item("CODMONEDA") Then 'LIBRO EN MONEDA EXTRANJERA
                                aux.Text = 0
                                aux.Text = dar.Item("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero1") = aux.Text

                                aux.Text = dar.Item("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero2") = aux.Text

                                aux.Text = dar.Item("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero3") = aux.Text

                                aux.Text = dar.Item("TOTALINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero4") = aux.Text
                            Else 'LIBRO EN MONEDA PRINCIPAL
                                ' Any other currency is divided by the voucher rate. Example:
                                ' GRAVADAS 1,000,000, COTIZACION1 1, COTIZACION2 0 and a period
                                ' average of 6500 give 1,000,000 / 6500 ≈ 153.85.
                                aux.Text = 0
                                aux.Text = dar.Item("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero1") = CDbl(aux.Text) / tempCotizacion2

                                aux.Text = dar.Item("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero2") = CDbl(aux.Text) / tempCotizacion2

                                aux.Text = dar.Item("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero3") = CDbl(aux.Text) / tempCotizacion2

                                aux.Text = dar.Item("TOTALINF")
                                aux.TextoSQL(aux.Text)
                                fila.Item("Numero4") = CDbl(aux.Text) / tempCotizacion2

                            End If

                        End If
                    End If
                    ' The plain client name is set here only for non-annulled vouchers; the
                    ' annulled branch above sets its own suffixed name.
                    fila.Item("Campo4") = dar.Item("CLIENTES")
                End If
                ' The RUC is shown when present; when it is null or empty, the cédula number takes
                ' its place.
                If IsDBNull(dar.Item("RUC")) OrElse dar.Item("RUC") = "" Then
                    fila.Item("Campo5") = dar.Item("NUMCEDULA")
                Else
                    fila.Item("Campo5") = dar.Item("RUC")
                End If
                ' The month name follows the current culture. Numero5 gets the month number, so
                ' the report can group and order by month.
                fila.Item("Campo6") = Format(Fecha, "MMMM")
                fila.Item("Campo7") = Format(Fecha, "yyyy")
                fila.Item("Campo8") = dar.Item("DESDETICKET")
                fila.Item("Campo9") = dar.Item("HASTATICKET")
                fila.Item("Numero5") = Format(Fecha, "MM")
                ' Val turns a null-safe ACCION into a number. Assigning it to the String Accion,
                ' and then comparing with 1 and 2, relies on Visual Basic's implicit conversions.
                Accion = Val(dar.Item("ACCION"))
                ' The "*" mark needs both conditions: ACCION 1 or 2, and the caller asking for the
                ' mark.
                If Accion = 1 Or Accion = 2 Then
                    If Mostrar_Marca_No_Generar = True Then
                        fila.Item("Campo15") = "*"
                    End If
                End If

                ds.Tables("Detalle").Rows.Add(fila)
            End While

            ' la definicion de las cabeceras
            fila = ds.Tables("Cabecera").NewRow()
            ' The Cabecera row was created before this reader closed. It is filled from the second
            ' query and added to the table only after the flags below are set.
            dar.Close()
            sql = ""
            sql = " SELECT 											                                                    " &
                  "								RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,				 " &
                  "					        RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 " &
                  "					        RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	 " &
                  "					        RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	 " &
                  "					        RTRIM(isnull(e.rucrepresentante,   ''))		    AS RUCREPRESENTANTE, 	 " &
                  "					        RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    		 " &
                  "					        RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     		 " &
                  "					        RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 " &
                  "					        RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,			 " &
                  "						    RTRIM(isnull(c.inicio,			   ''))	    AS INICIO,				 " &
                  "						    RTRIM(isnull(c.fin,				   ''))        AS FIN   				 " &
                  "							    FROM empresa e, conparametro c                      				 " &
                  "							    WHERE e.codempresa =  c.codempresa               					 " &
                  "								    AND e.codempresa = " & EmpCodigo & "						            "
            ' Errors in the header query are swallowed here. The row is still added with whatever
            ' fields were set, so a failure leaves the taxpayer fields and the title size empty.
            Try
                cmd = New SqlCommand(sql, cnn)
                dar = cmd.ExecuteReader
                Try
                    ' If several rows match, the last one read wins. If none match, Campo1, Campo2
                    ' and Numero15 stay unset.
                    While dar.Read
                        fila("Campo1") = dar.Item("NOMCONTRIBUYENTE")
                        fila("Campo2") = dar.Item("RUCCONTRIBUYENTE")
                        ' A blank or non-numeric title size gives Val 0, which falls back to 14.
                        If Val(Tamano_Titulo) = 0 Then
                            Tamano_Titulo = 14
                        End If
                        fila("Numero15") = Val(Tamano_Titulo)
                    End While
                    dar.Close()
                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try
            ' Numero10 is the inverse of MostrarCabecera: 1 means the header is hidden.
            If MostrarCabecera = False Then
                fila.Item("Numero10") = 1
            Else
                fila.Item("Numero10") = 0
            End If
            ' The connection is closed directly and then handed to ser.Cerrar, before the header
            ' row is added to the table.
            cnn.Close()
            ser.Cerrar(cnn)
            ds.Tables("Cabecera").Rows.Add(fila)

        Catch ex As Exception
            ' The reader and connection are closed only if they exist. The error text is then
            ' shown to the user instead of being thrown.
            If dar IsNot Nothing AndAlso Not dar.IsClosed Then
                dar.Close()
            End If
            If cnn IsNot Nothing Then
                cnn.Close()
            End If
            MsgBox(ex.ToString)
        End Try
        ' The DataSet is returned on both success and failure. After an error it holds only the
        ' Detalle rows added before the exception.
        Return ds

    End Function

End Class
