' Builds a multi-column financial report as a DataSet. A template loaded from XML gets one
' Cabecera row with company, accountant, period and parameter fields, and a Detalle table filled
' column by column from an adjustment definition read through sentAdecuacion.Adecuacion. Each
' column is a list of components, and each component sums sub-lines that pull account balances
' through Saldo for a chosen pair of periods, evaluate formulas on earlier rows of the same
' column, or carry constants. Component symbols set flags and call the MakeDs* helpers, whose side
' tables can fill a final totals column. In variation mode the column loop runs twice with shifted
' periods, and the first pass's totals are carried into the second.
Imports BD.Serializacion
Imports System.Data.SqlClient
Imports Funcion.Fecha
Imports Funcion.Cadena
Imports System.Math
Imports Funcion.Valor
Imports Funcion.BaseDeDatos
Imports Funcion.Ver
imports Funcion.Convertir
imports Funcion.Tabla
imports TalnoTec.InfFinancieros
imports TalnoTec.FuncionesGenerales

Partial Public Class Informes


#Region " Flujo de Efectivo "

    ''' <summary>
    ''' Genera el reporte de Flujo de Efectivo  
    ''' </summary>
    ''' <returns>DataSet</returns>
    ''' <remarks></remarks>

    Public Function FlujoEfectivo(ByVal Direccion As String, _
                         ByVal EmpCodigo As Int64, _
                         ByVal EmpDescripcion As String, _
                         ByVal SucCodigo As Int64, _
                         ByVal SucDescripcion As String, _
                         ByVal UsuCodigo As Int64, _
                         ByVal Desde1 As String, _
                         ByVal Hasta1 As String, _
                         ByVal Desde2 As String, _
                         ByVal Hasta2 As String, _
                         ByVal Desde3 As String, _
                         ByVal Hasta3 As String, _
                         ByVal Codigo_De_Adecuacion As Int64, _
                         ByVal Activo As String, _
                         ByVal Pasivo As String, _
                         ByVal Ingresos As String, _
                         ByVal Egresos As String, _
                         ByVal Resultados As String, _
                         ByVal Patrimonio As String, _
                         ByVal Formulario_Numero As String, _
                         ByVal Numero_De_Orden As String, _
                         ByVal Nombre_Del_Formulario As String, _
                         ByVal Desde_Centro_De_Costos As Int64, _
                         ByVal Hasta_Centro_De_Costos As Int64, _
                         ByVal Desde_Sucursal As Int64, _
                         ByVal Hasta_Sucursal As Int64, _
                         ByVal Tamano_Titulo As String, _
                 Optional ByVal EsVariacion As Boolean = False, _
                 Optional ByVal ConColumnaDeTotales As Boolean = True, _
                 Optional ByVal FactorCambio As Integer = 0, _
                 Optional ByVal MonInforme As Integer = 1, _
                 Optional ByVal MonPrincipal As Integer = 0, _
                 Optional ByVal MonSecundaria As Integer = 0, _
                 Optional ByVal Redondeo As Integer = 0) As DataSet

        ' Holds the header SQL text first, then is reused as the account of the sub-line being
        ' read. After the sub-line loop it keeps the last account, which decides the Numero9 flag.
        Dim Cuenta As String
        ' Filled by the header query. NumResultado and DesResultado replace the account and
        ' description of a #RESULTADO sub-line, and stay Nothing if that query returns no row or
        ' fails.
        Dim Resultado, NumResultado, DesResultado As String


        ' Set by a ')' component or a 'T' sub-line and cleared only when the next Detalle row is
        ' written. It therefore carries across components, including bracket components that write
        ' no row, and across columns and passes. While it is set, the row uses the total layout
        ' fields.
        Dim BalanceGeneral As Boolean = False
        ' Set by a ']' component. Like BalanceGeneral, it lasts until the next written row, which
        ' then takes the accumulated bracket totals.
        Dim Cerrar As Boolean = False
        Dim dr_C As DataRow 'Cabecera
        Dim Columnas As Boolean = False

        ' The account shown beside a component: the first account among its sub-lines. The '+',
        ' '-' and 'E' cases reset it before the row is written, so those rows show an empty
        ' account.
        Dim Cue As String
        ' Symbol of the most recent sub-line. It is not reset per component, so a component with
        ' no sub-lines sees the symbol left by an earlier one.
        Dim Simbolo As String
        Dim DesComponente2 As String
        ' Written to Numero10: 1 after a 'T' component, and 0 after 'E', 'F', '+' or '-'.
        Dim Totalizar As Integer
        ' Index of the Detalle row being written. Column 11 appends rows and advances it, and
        ' later columns rewrite rows 0, 1, 2... in the same order.
        Dim ContDetalle As Integer
        Dim SaldoAnteriorLinea, SaldoActualLinea As Decimal
        Dim TotalSaldoAnteriorAcumulaColumna, TotalSaldoActualAcumulaColumna As Decimal

        ' Each call starts again from the XML at Direccion. Detalle is emptied so that no earlier
        ' rows are carried into this report.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)
        _dataSet.Tables("Detalle").Clear()

        ' Both connections are closed in the Finally block, which also closes _saldoConnection
        ' when its Database name is not empty.
        _connection = _connectionManager.Abrir
        _detailConnection = _connectionManager.Abrir
        ' This Try has no Catch, so any exception not handled inside propagates after the Finally
        ' block releases the connections.
        Try

        ' A single header row collects the column titles, company data and period fields. It is
        ' added to Cabecera inside the header query loop.
        dr_C = _dataSet.Tables("Cabecera").NewRow

        Dim Campo As String
        Dim ExisteAdecuacion As Boolean

        Dim ad As New sentAdecuacion.Adecuacion

       
        ' Column titles go to Campo11, Campo12 and so on, matching the Numero11, Numero12 fields
        ' where each column's values land. Example: three titles fill Campo11 to Campo13 and give
        ' NumColumnas = 3.
        _reader = ad.DesColumnas(Codigo_De_Adecuacion)
        Dim Columna As String
        Dim ContCol As Integer = 11

        Campo = "Campo"
        Dim Campo2 = "Campo"

        Dim NumColumnas As Integer = 0

        Do While _reader.Read
            Columna = _reader("Descripcion")
            Campo = "Campo" + (ContCol).ToString
            dr_C(Campo) = Columna
            ContCol += 1
            NumColumnas += 1
        Loop
        _reader.Close()


        Cuenta = ""
     
        ' Inner-joins the company, its parameter row and the plan account named as the result
        ' account. If the parameter row is missing, or the result account is not in plancuentas,
        ' no row comes back and the header row is never added.
        Cuenta = " SELECT 							                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA," & _
                           "	         RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, " & _
                        "	 RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	 RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, " & _
                        "	 RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     " & _
                         "	     RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 c.cuentaresultado 			        	    AS RESULTADO,   		 p.numplancuenta				                AS NUMRESULTADO,  	     rtrim(isnull(p.desplancuenta,      ''))    	AS DESRESULTADO,  	     RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		     RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		         RTRIM(isnull(c.fin,		         ''))       AS FIN   			     FROM empresa e, conparametro c, plancuentas p       			         WHERE e.codempresa =  c.codempresa               				         AND p.codplancuenta = c.cuentaresultado        				         AND e.codempresa = " & EmpCodigo & "						            "

        ' Errors in the header query are caught and ignored, so the report still builds with
        ' whatever header fields were set before the failure.
        Try

            cmd = New SqlCommand(Cuenta, _connection)
            _reader = cmd.ExecuteReader
            Try

                Do While _reader.Read

                    dr_C("Campo1") = _reader("NOMFANTASIA")
                    dr_C("Campo2") = _reader("NOMCONTRIBUYENTE")
                    dr_C("Campo3") = _reader("RUCCONTRIBUYENTE")
                    dr_C("Campo4") = _reader("NOMREPRESENTANTE")
                    dr_C("Campo5") = _reader("NOMCONTADOR")
                    dr_C("Campo6") = _reader("RUCONTADOR")

                    Resultado = _reader("RESULTADO")
                    NumResultado = _reader("NUMRESULTADO")
                    DesResultado = _reader("DESRESULTADO")


                    dr_C("Campo7") = Formulario_Numero
                    dr_C("Campo8") = Numero_De_Orden
                    dr_C("Campo9") = Nombre_Del_Formulario

              
                    ' INICIO and FIN arrive as trimmed text and are converted to Date using the
                    ' current culture. An empty value makes the conversion throw, and the catch
                    ' below then leaves the header row unadded.
                    Dim Fecha1 As Date = _reader("INICIO")

                    dr_C("Numero1") = Fecha1.Day
                    dr_C("Numero2") = Fecha1.Month
                    dr_C("Numero3") = Fecha1.Year

                    Dim Fecha2 As Date = _reader("FIN")

                    dr_C("Numero4") = Fecha2.Day
                    dr_C("Numero5") = Fecha2.Month
                    dr_C("Numero6") = Fecha2.Year


                    ' Only the years of the first two end dates are kept. They use the values as
                    ' passed in, before variation mode shifts the periods.
                    Dim Fecha4 As Date = Hasta1
                    dr_C("Numero7") = Fecha4.Year

                    Dim Fecha5 As Date = Hasta2
                    dr_C("Numero8") = Fecha5.Year


                    ' Val reads the leading number of the text, so an empty or non-numeric size
                    ' gives 0 and falls back to 14, while "12pt" gives 12.
                    If Val(Tamano_Titulo) = 0 Then
                        Tamano_Titulo = 14
                    End If

                    dr_C("Numero15") = Val(Tamano_Titulo)


                    ' The query must return at most one row, because a DataRow can be added to a
                    ' table only once.
                    _dataSet.Tables("Cabecera").Rows.Add(dr_C)

                Loop

                _reader.Close()

            Catch

            Finally
                _reader.Close()
            End Try

        Catch

        End Try

        ' Reads COLADECUACION from the rows returned for index 0, where data columns pass 1, 2 and
        ' so on. Only the last row read counts, and the value stays 0 if there are no rows.
        Dim ColumnaAdecuacion As Integer

        _reader = ad.DetAdecuacion(Codigo_De_Adecuacion, 0)

        Do While _reader.Read

            ColumnaAdecuacion = _reader("COLADECUACION")

        Loop
        _reader.Close()

        ' The last pass of the column loop is the totals pass. With COLADECUACION = 1 an extra
        ' pass is added, so every titled column is computed and the extra pass writes nothing.
        ' Example: three titles with COLADECUACION = 2 compute Numero11 and Numero12 and put
        ' totals in Numero13.
        If ColumnaAdecuacion = 1 Then
            NumColumnas += 1
        End If

       
        Dim vDesde1, vDesde2, vDesde3 As String
        Dim vHasta1, vHasta2, vHasta3 As String
        Dim Linea, CuentaLinea As Integer

        ' Variation mode runs the column loop twice: first on periods shifted one step later, then
        ' on the original periods with one column fewer. Example: three titles and COLADECUACION =
        ' 2. Pass 1 computes Numero11 and Numero12 and totals into Numero13. Pass 2 clears
        ' Detalle, computes Numero11, totals into Numero12 and copies pass 1's totals back into
        ' Numero13.
        If EsVariacion = True Then

            vDesde1 = Desde1
            vDesde2 = Desde2
            vDesde3 = Desde3

            vHasta1 = Hasta1
            vHasta2 = Hasta2
            vHasta3 = Hasta3

            NumColumnas = NumColumnas - 1
            CuentaLinea = 2

        Else

            CuentaLinea = 1

        End If

        ' Created once before both passes. The totals pass walks its rows by the same index used
        ' for the Detalle rows.
        Call MakeTableAcumularColumna()

        For InteraccionLineas = 1 To CuentaLinea

            If EsVariacion = True And InteraccionLineas = 1 Then

                Call MakeTableAcumularColumnaTemp()

                ' Period 1 takes period 2 and period 2 takes period 3, while period 3 stays. Every
                ' Saldo and CalculoResultado call in pass 1 therefore reads the next pair of
                ' periods.
                Desde1 = vDesde2
                Hasta1 = vHasta2
                Desde2 = vDesde3
                Hasta2 = vHasta3

                Desde3 = vDesde3
                Hasta3 = vHasta3

                ' Undoes the reduction made above, so pass 1 covers all the titled columns.
                NumColumnas = NumColumnas + 1

            Else

                If EsVariacion = True Then

                    ' The side tables are rebuilt and Detalle is cleared, so pass 1's results
                    ' survive only through AcumularColumnaTemp.
                    Call MakeTableAcumularColumna()
                    Call MakeTableAcumular()
                    Call MakeTable()
                    _dataSet.Tables("Detalle").Clear()
                    ContDetalle = 0

                    Desde1 = vDesde1
                    Hasta1 = vHasta1
                    Desde2 = vDesde2
                    Hasta2 = vHasta2
                    Desde3 = vDesde3
                    Hasta3 = vHasta3
                    NumColumnas = NumColumnas - 1

                End If

            End If

            ' Linea is the report column number. Values go to Numero{Linea}, components are read
            ' for column Linea - 10, and the last value in the range is the totals pass.
            For Linea = 11 To NumColumnas + 10

                ' Each component's prior and current values, stored from index 1 in reading order.
                ' #LINEA formulas read them, so a formula can refer only to earlier components of
                ' the same column, and the arrays are recreated for each column.
                Dim RegistrosColumna(15000) As Decimal
                Dim ContColumna As Int64 = 1
                Dim RegistrosColumnaTemp(15000) As Decimal
                Dim ContColumnaTemp As Int64 = 1

                If Linea < NumColumnas + 10 Then


                    ' Column 11 calls MakeTable. Later columns restart ContDetalle at 0 so they
                    ' overwrite the rows that column 11 appended.
                    If Linea > 11 Then

                        ContDetalle = 0

                    Else

                        Call MakeTable()


                    End If

                    Campo = "Numero" + (Linea).ToString

                    Call MakeTableAcumular()

                    ' Components of this column. For each one, DetAdecuacion2 returns its
                    ' sub-lines, and _reader stays open while _detailReader reads them.
                    _reader = ad.DetAdecuacion(Codigo_De_Adecuacion, Linea - 10)

                    Do While _reader.Read

                        Dim Linea1 As String = _reader("Linea")
                        Dim CodAdecuacion1 As String = _reader("CodAdecuacion")
                        Dim ColAdecuacion1 As String = _reader("ColAdecuacion")
                        Dim DesComponente As String = _reader("Descripcion")
                        Dim SimDesComponente As String = _reader("Simbolo")

                        _detailReader = ad.DetAdecuacion2(Codigo_De_Adecuacion, Linea1, ColAdecuacion1)

                        ' Per-component sums: TotalSaldoAnterior holds the earlier period of each
                        ' pair and TotalSaldo the later one.
                        Dim TotalSaldo As Decimal = 0
                        Dim TotalSaldoAnterior As Decimal = 0

                        Dim TotalSaldoTemp As Decimal = 0

                        Dim TotalSaldoAnteriorAcumulaColumnaTemp As Decimal = 0

                        Cue = ""

                        Do While _detailReader.Read

                            Cuenta = ""

                            Dim SubLinea1 As String = _detailReader("SubLinea")
                            Dim Linea2 As String = _detailReader("Linea")
                            Dim CodAdecuacion2 As String = _detailReader("CodAdecuacion")
                            Dim ColAdecuacion2 As String = _detailReader("ColAdecuacion")
                            Dim Cuenta2 As String = _detailReader("Cuenta")
                            Cuenta = Cuenta2

                            ' Cue keeps the first account of the component. A #RESULTADO sub-line
                            ' replaces it only when that first account was "0".
                            If Cue = "" Then
                                Cue = Cuenta
                            End If

                            Dim Saldo3 As String = _detailReader("Saldo")
                            Dim Descripcion3 As String = _detailReader("Descripcion")
                            Simbolo = _detailReader("Simbolo")

                            ' Sub-line symbols: 'F' means a formula in the description, 'T' a
                            ' constant, and '+' or '-' an account balance that is added or
                            ' subtracted.
                            If Simbolo.Trim = "F" Then

                                Try

                                    ' "#RESULTADO" computes the result for period 1 as the prior
                                    ' value and for period 2 as the current value. A description
                                    ' shorter than 10 characters throws here, and the catch lets
                                    ' it continue to the #LINEA check; a failure of
                                    ' CalculoResultado ends the report.
                                    If Descripcion3.Substring(0, 10).ToUpper = "#RESULTADO" Then

                                        TotalSaldoAnterior = CalculoResultado(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, Tamano_Titulo)
                                        TotalSaldo = CalculoResultado(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, Tamano_Titulo)

                                        ' The sub-line is rewritten as a '+' "Actual" line on the
                                        ' result account. The balance branch below then also adds
                                        ' that account's balance for periods 1 and 2 on top of the
                                        ' computed result.
                                        Cuenta2 = NumResultado
                                        Cuenta = Cuenta2
                                        If Cue = "0" Then
                                            Cue = Cuenta
                                        End If
                                        Saldo3 = "Actual"
                                        Descripcion3 = DesResultado
                                        Simbolo = "+"

                                    End If

                                Catch ex As ArgumentOutOfRangeException

                                End Try

                                ' Digits after "#LINEA", up to the first *, %, /, + or -, give the
                                ' row number. The text from that operator on, passed through
                                ' SoloNumeros, gives the operand. Example: "#LINEA5*2" gives
                                ' ValorOp "5", Operacion "*" and Texto2 from "*2". With no
                                ' operator, f ends at the string length and neither total changes.
                                If Descripcion3.ToUpper.StartsWith("#LINEA", StringComparison.Ordinal) Then

                                    Dim Texto2, Texto2L As String
                                    Texto2 = ""
                                    Texto2L = ""

                                    Dim ValorOp As String = ""
                                    Dim ValorLNumerica As String = ""

                                    Dim Operacion As String = ""
                                    Dim f As Integer
                                    For f = 6 To Descripcion3.Length - 1
                                        If Descripcion3.Substring(f, 1) = "*" Then
                                            Operacion = "*"
                                            Exit For
                                        ElseIf Descripcion3.Substring(f, 1) = "%" Then
                                            Operacion = "%"
                                            Exit For
                                        ElseIf Descripcion3.Substring(f, 1) = "/" Then
                                            Operacion = "/"
                                            Exit For
                                        ElseIf Descripcion3.Substring(f, 1) = "+" Then
                                            Operacion = "+"
                                            Exit For
                                        ElseIf Descripcion3.Substring(f, 1) = "-" Then
                                            Operacion = "-"
                                            Exit For
                                        Else
                                            ValorOp = ValorOp & Descripcion3.Substring(f, 1)
                                        End If
                                    Next

                                    Try

                                        For x = f To Descripcion3.Length - 1
                                            If Descripcion3.Substring(x, 6) = "#LINEA" Then
                                                ValorLNumerica = Descripcion3.Substring(x, Descripcion3.Length - x)
                                                ValorLNumerica = SoloNumeros(ValorLNumerica)
                                            End If

                                            Texto2L = Texto2L & Descripcion3.Substring(x, 1)
                                        Next

                                    Catch ex As Exception

                                    End Try

                                    Texto2 = Descripcion3.Substring(f, Descripcion3.Length - f)
                                    Texto2 = SoloNumeros(Texto2)

                                    ' The prior total uses the row's stored prior value and the
                                    ' current total uses its current value. '%' multiplies by the
                                    ' operand and then divides by 100. These assignments replace,
                                    ' rather than add to, what earlier sub-lines summed.
                                    If Operacion = "*" Then
                                        TotalSaldoAnterior = (RegistrosColumna(ValorOp)) * Texto2
                                        TotalSaldo = RegistrosColumnaTemp(ValorOp) * Texto2
                                    ElseIf Operacion = "%" Then
                                        TotalSaldoAnterior = (RegistrosColumna(ValorOp)) * Texto2 / 100
                                        TotalSaldo = RegistrosColumnaTemp(ValorOp) * Texto2 / 100
                                    ElseIf Operacion = "/" Then
                                        TotalSaldoAnterior = (RegistrosColumna(ValorOp)) / Texto2
                                        TotalSaldo = RegistrosColumnaTemp(ValorOp) / Texto2
                                    ElseIf Operacion = "+" Then
                                        TotalSaldoAnterior = (RegistrosColumna(ValorOp)) + Texto2
                                        TotalSaldo = RegistrosColumnaTemp(ValorOp) + Texto2
                                    ElseIf Operacion = "-" Then
                                        TotalSaldoAnterior = (RegistrosColumna(ValorOp)) - Texto2
                                        TotalSaldo = RegistrosColumnaTemp(ValorOp) - Texto2
                                    End If

                                End If
                            End If

                            ' Sets both totals to the number in the description, replacing earlier
                            ' sums. It also sets BalanceGeneral, so the row is written in the
                            ' total layout.
                            If Simbolo.Trim = "T" Then

                                TotalSaldoAnterior = CDec(SoloNumeros(Descripcion3))
                                TotalSaldo = CDec(SoloNumeros(Descripcion3))
                                BalanceGeneral = True

                            End If

                            ' Saldo3 picks the periods. "Anterior" uses periods 2 and 3, "Actual"
                            ' periods 1 and 2, and "Variacion" the differences period 1 minus
                            ' period 2 and period 2 minus period 3. Any other value adds nothing.
                            ' Element 1 of Saldo's result is the amount used.
                            If Simbolo.Trim = "+" Or Simbolo.Trim = "-" Then


                                If Saldo3 = "Anterior" Then

                                    If Simbolo.Trim = "+" Then
                                        If Columnas = True Then
                                        Else

                                            TotalSaldoAnterior = TotalSaldoAnterior + Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                            TotalSaldo = TotalSaldo + Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)

                                        End If
                                    ElseIf Simbolo.Trim = "-" Then
                                        TotalSaldoAnterior = TotalSaldoAnterior - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                        TotalSaldo = TotalSaldo - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)

                                    End If

                                ElseIf Saldo3 = "Actual" Then

                                    If Simbolo.Trim = "+" Then
                                        TotalSaldoAnterior = TotalSaldoAnterior + Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                        TotalSaldo = TotalSaldo + Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)

                                    ElseIf Simbolo.Trim = "-" Then
                                        TotalSaldoAnterior = TotalSaldoAnterior - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                        TotalSaldo = TotalSaldo - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)

                                    End If


                                ElseIf Saldo3 = "Variacion" Then


                                    If Simbolo.Trim = "+" Then
                                        ' Example: balances of 100, 80 and 50 in periods 1 to 3
                                        ' give +20 prior and +30 current for a '+' sub-line.
                                        TotalSaldoAnterior = TotalSaldoAnterior + (Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))
                                        TotalSaldo = TotalSaldo + (Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))

                                    ElseIf Simbolo.Trim = "-" Then
                                        TotalSaldoAnterior = TotalSaldoAnterior - (Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))
                                        TotalSaldo = TotalSaldo - (Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))

                                    End If

                                End If

                            End If

                        Loop
                        _detailReader.Close()


                        ' A '-' component is passed to MakeDsTotalizar with both signs flipped.
                        ' Every other component, brackets included, passes its sums unchanged.
                        If SimDesComponente.Trim = "-" Then
                            Call MakeDsTotalizar(TotalSaldoAnterior * -1, TotalSaldo * -1)
                        Else
                            Call MakeDsTotalizar(TotalSaldoAnterior, TotalSaldo)
                        End If

                        ' '(' and '[' call MakeDsAbrir and MakeDsAbrirAcumular. ')' and ']' only
                        ' set flags for the next written row. 'T' writes a total, 'E' a separator,
                        ' and 'F', '+' and '-' a value line.
                        Select Case SimDesComponente.Trim
                            Case "["

                                Call MakeDsAbrirAcumular()

                            Case "]"

                                Cerrar = True

                            Case "("

                                Call MakeDsAbrir()

                            Case ")"
                                BalanceGeneral = True

                            Case "T"
                                DesComponente2 = DesComponente

                                ' In the total layout, the line takes the constant from a 'T'
                                ' sub-line or, failing that, MakeDsTotal and MakeDsTotal2. Numero5
                                ' and Numero6 take the Balance values, which also go to
                                ' MakeDsTotalizarAcumular before MakeDsCerrar. Without the flag,
                                ' all four values are 0.
                                If BalanceGeneral Then

                                    ' Simbolo is Nothing only when no sub-line has been read yet
                                    ' in this call, and Trim on Nothing would throw.
                                    If Simbolo = Nothing Then
                                        Simbolo = ""
                                    End If

                                    If Simbolo.Trim = "T" Then

                                        SaldoAnteriorLinea = TotalSaldoAnterior
                                        SaldoActualLinea = TotalSaldo

                                    Else

                                        SaldoAnteriorLinea = MakeDsTotal()
                                        SaldoActualLinea = MakeDsTotal2()

                                    End If

                                    TotalSaldoAnteriorAcumulaColumna = MakeDsTotalBalance()
                                    TotalSaldoActualAcumulaColumna = MakeDsTotal2Balance()

                                    Call MakeDsTotalizarAcumular(TotalSaldoAnteriorAcumulaColumna, TotalSaldoActualAcumulaColumna)

                                    Call MakeDsCerrar()
                                Else

                                    SaldoAnteriorLinea = 0
                                    SaldoActualLinea = 0
                                    TotalSaldoAnteriorAcumulaColumna = 0
                                    TotalSaldoActualAcumulaColumna = 0

                                End If

                                ' After a ']' component, the accumulated totals override the
                                ' values set above, both for the line and for Numero5 and Numero6.
                                If Cerrar Then

                                    SaldoAnteriorLinea = MakeDsTotalAcumular()
                                    SaldoActualLinea = MakeDsTotal2Acumular()

                                    TotalSaldoAnteriorAcumulaColumna = MakeDsTotalAcumular()
                                    TotalSaldoActualAcumulaColumna = MakeDsTotal2Acumular()

                                    Call MakeDsCerrarAcumular()

                                    Call MakeDsTotalizarAcumular(TotalSaldoAnteriorAcumulaColumna, TotalSaldoActualAcumulaColumna)

                                End If


                                Totalizar = 1
                            ' Writes a separator row with "." as its description and zero values.
                            Case "E"
                                DesComponente2 = "."
                                SaldoAnteriorLinea = 0
                                SaldoActualLinea = 0
                                TotalSaldoAnteriorAcumulaColumna = 0
                                TotalSaldoActualAcumulaColumna = 0

                                Cue = ""
                                Totalizar = 0
                            Case "F"

                                ' The sums also go to MakeDsTotalizarBalance and are then shown
                                ' unchanged.
                                Call MakeDsTotalizarBalance(TotalSaldoAnterior, TotalSaldo)
                                DesComponente2 = DesComponente
                                SaldoAnteriorLinea = TotalSaldoAnterior
                                SaldoActualLinea = TotalSaldo

                                Totalizar = 0

                            Case "+"

                                DesComponente2 = DesComponente
                                SaldoAnteriorLinea = TotalSaldoAnterior
                                SaldoActualLinea = TotalSaldo
                                Cue = ""
                                Totalizar = 0

                            Case "-"

                                Cue = ""
                                DesComponente2 = DesComponente
                                ' The row shows the sums negated, matching the negated values
                                ' already passed to MakeDsTotalizar.
                                SaldoAnteriorLinea = TotalSaldoAnterior * -1
                                SaldoActualLinea = TotalSaldo * -1
                                Totalizar = 0

                        End Select

                        ' Stored for every component, brackets included, so #LINEA row numbers
                        ' count bracket components too. Example: components '(', '+' and 'T'
                        ' occupy rows 1, 2 and 3.
                        RegistrosColumna(ContColumna) = SaldoAnteriorLinea
                        RegistrosColumnaTemp(ContColumnaTemp) = SaldoActualLinea


                        ContColumna = ContColumna + 1
                        ContColumnaTemp = ContColumnaTemp + 1

                        ' Bracket components write no Detalle row; their flags apply to the next
                        ' component that does.
                        If SimDesComponente.Trim <> "(" And SimDesComponente.Trim <> ")" And SimDesComponente.Trim <> "[" And SimDesComponente.Trim <> "]" Then

                            dr_C = _dataSet.Tables("Detalle").NewRow

                            ' Plain rows use Campo1, Campo3, Numero1 and Numero2. Rows flagged by
                            ' BalanceGeneral or Cerrar use Campo2, Campo4 and Numero3 to Numero6.
                            ' Campo5 and Numero{Linea} are set in both cases.
                            If BalanceGeneral = False And Cerrar = False Then

                                dr_C("Campo1") = DesComponente2
                                dr_C("Campo5") = DesComponente2
                                dr_C("Campo3") = Cue

                                dr_C("Numero1") = SaldoAnteriorLinea
                                dr_C(Campo) = SaldoAnteriorLinea
                                dr_C("Numero2") = SaldoActualLinea

                            End If

                            Dim SoloPrimeraColumna As Boolean = False

                            SimDesComponente.Trim()

                            If BalanceGeneral = True Then

                                dr_C("Campo5") = DesComponente2
                                dr_C("Campo2") = DesComponente2
                                dr_C("Campo4") = Cue

                                dr_C("Numero3") = SaldoAnteriorLinea
                                dr_C(Campo) = SaldoAnteriorLinea
                                dr_C("Numero4") = SaldoActualLinea
                                dr_C("Numero5") = TotalSaldoAnteriorAcumulaColumna
                                dr_C("Numero6") = TotalSaldoActualAcumulaColumna
                                ' Clearing the flag here means it affects only one written row.
                                BalanceGeneral = False

                                If SimDesComponente.Trim = "T" Then
                                    SoloPrimeraColumna = True
                                End If

                            End If

                            If Cerrar = True Then

                                dr_C("Campo5") = DesComponente2
                                dr_C("Campo2") = DesComponente2
                                dr_C("Campo4") = Cue

                                dr_C("Numero3") = SaldoAnteriorLinea
                                dr_C(Campo) = SaldoAnteriorLinea
                                dr_C("Numero4") = SaldoActualLinea
                                dr_C("Numero5") = TotalSaldoAnteriorAcumulaColumna
                                dr_C("Numero6") = TotalSaldoActualAcumulaColumna
                                Cerrar = False

                            End If


                            ' Cuenta is the last sub-line's account, or the result account after
                            ' #RESULTADO, compared as text.
                            If Cuenta = "1" Or Cuenta = "2" Then
                                dr_C("Numero9") = 1
                            End If

                            dr_C("Numero10") = Totalizar

                            ' Column 11 appends the row and registers its value for the totals
                            ' column. 'T' rows pass 0 instead of the line value.
                            If Linea = 11 Then

                                _dataSet.Tables("Detalle").Rows.Add(dr_C)

                                Call MakeDsAcumularColumna()

                                If SimDesComponente.Trim = "T" Then
                                    Call MakeDsAcumularColumnaTotalizar(0, 0, ContDetalle)

                                Else
                                    Call MakeDsAcumularColumnaTotalizar(SaldoAnteriorLinea, SaldoAnteriorLinea, ContDetalle)
                                End If


                                ContDetalle = ContDetalle + 1

                            Else

                                ' Later columns copy only their own field into the row that column
                                ' 11 added at the same index. Every column must therefore write
                                ' its rows in the same order, and no more of them than column 11
                                ' did.
                                _dataSet.Tables("Detalle").Rows.Item(ContDetalle)(Campo) = dr_C(Campo)

                                If SimDesComponente.Trim = "T" Then
                                    Call MakeDsAcumularColumnaTotalizar(0, 0, ContDetalle)

                                Else
                                    Call MakeDsAcumularColumnaTotalizar(SaldoAnteriorLinea, SaldoAnteriorLinea, ContDetalle)
                                End If

                                ContDetalle = ContDetalle + 1

                            End If

                        End If

                    Loop
                    _reader.Close()

                Else

                    ' Copies item 1 of each AcumularColumna row into Numero{Linea} of the matching
                    ' Detalle row. This happens only when COLADECUACION exceeds 1 and totals were
                    ' requested.
                    If ColumnaAdecuacion > 1 And ConColumnaDeTotales = True Then

                        Campo = "Numero" + (Linea).ToString

                        For ContDetalle = 0 To AcumularColumna.Rows.Count - 1

                            ' In pass 2 of variation mode, the next field, Numero{Linea+1},
                            ' receives the totals saved during pass 1.
                            If EsVariacion = True And InteraccionLineas = 2 Then
                                Campo2 = "Numero" + Convert.ToString(Linea + 1)
                                _dataSet.Tables("Detalle").Rows.Item(ContDetalle)(Campo2) = AcumularColumnaTemp.Rows.Item(ContDetalle).Item(1)
                            End If

                            _dataSet.Tables("Detalle").Rows.Item(ContDetalle)(Campo) = AcumularColumna.Rows.Item(ContDetalle).Item(1)
                            ' In pass 1, each row's total is passed to the Temp helpers, and pass
                            ' 2 reads it back from AcumularColumnaTemp.
                            If EsVariacion = True And InteraccionLineas = 1 Then
                                Call MakeDsAcumularColumnaTemp()
                                Call MakeDsAcumularColumnaTotalizarTemp(AcumularColumna.Rows.Item(ContDetalle).Item(1), AcumularColumna.Rows.Item(ContDetalle).Item(1), ContDetalle)

                            End If


                        Next
                    End If
                End If

            Next
        Next

        Finally
        ' _saldoConnection is closed only when its Database name is not empty. The two report
        ' connections are closed directly and then passed to the manager's Cerrar.
        If _saldoConnection.Database <> "" Then
            _connectionManager.Cerrar(_saldoConnection)
            _saldoConnection.Close()
        End If

        _connection.Close()
        _detailConnection.Close()
        _connectionManager.Cerrar(_connection)
        _connectionManager.Cerrar(_detailConnection)
        End Try

        ' Returns the class-level DataSet, which the next call disposes and replaces.
        Return _dataSet


    End Function

#End Region

End Class
