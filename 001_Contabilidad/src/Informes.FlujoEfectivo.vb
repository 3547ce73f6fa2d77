' Builds a report DataSet from an XML file, a company header query and a configurable layout of
' lines read through sentAdecuacion.Adecuacion. Each line's amounts come from account balances
' over date ranges, from the result calculation, from literal totals or from formulas on earlier
' lines. Column titles and company data fill one Cabecera row. Each layout column is then computed
' line by line into Detalle rows: the first column adds the rows and later columns write their
' cell into the same rows by position. Group markers drive the MakeDs helpers that keep running
' totals, and in variation mode the whole pass runs twice, first with the date ranges shifted one
' period back.
Imports System.Data.SqlClient
Imports Contabilidad.ModGeneral
Imports System.Math
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Partial Public Class Informes

    ''' <summary>
    ''' The six Desde/Hasta strings are three date ranges. For "Actual" lines, range 1 feeds numero1
    ''' and range 2 feeds numero2. Hasta1 and Hasta2 must convert implicitly to Date, because they
    ''' are assigned to a Date for the header years. FactorCambio and Redondeo only pass through to
    ''' Saldo.
    ''' </summary>
    Public Function FlujoEfectivo(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                  ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                  ByVal UsuCodigo As Long, ByVal Desde1 As String, ByVal Hasta1 As String, ByVal Desde2 As String, ByVal Hasta2 As String, ByVal Desde3 As String, ByVal Hasta3 As String, _
                                  ByVal Codigo_De_Adecuacion As Long, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, _
                                  ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String, _
                                  ByVal Formulario_Numero As String, ByVal Numero_De_Orden As String, ByVal Nombre_Del_Formulario As String, _
                                  ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, _
                                  Optional ByVal EsVariacion As Boolean = False, Optional ByVal ConColumnaDeTotales As Boolean = True, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0, Optional ByVal Redondeo As Integer = 0) As DataSet


        Dim SumaCuentasU As Decimal
        Dim SumaCuentassU As Decimal
        Dim SumaSubLineaU As Decimal
        Dim SumaSubLineassU As Decimal
        ' SumaGeneral1 and SumaGeneral hold the two amounts settled for the current layout line;
        ' they are stored in the per-column arrays and written to the output row.
        Dim SumaGeneral1 As Decimal


        Dim ColumnaTemp As Integer
        Dim DetalleFinal As Boolean
        Dim MasDetalleLinea As Boolean
        Dim Cuenta As String
        Dim NumeroDeColumnas As Integer
        Dim CuentaPadre As String
        Dim CuentaPadreTemp As String
        Dim CuentaAux As String
        Dim NumCuenta As String
        Dim DesPlanCuenta As String
        Dim Fecha As Date
        Dim CodigoDeColAdecuacion As Integer


        Dim Item As Integer
        Dim DesdeFecha As String
        Dim DesdeFecha2 As String
        Dim DesdeFecha3 As String
        Dim HoraDesde As String
        Dim HoraHasta As String
        Dim FecInforme As String
        Dim Linea As String
        Dim CodAdecuacion As String
        Dim ColAdecuacion As String
        Dim Descripcion As String
        Dim DescripcionLinea As String
        Dim Simbolo As String
        Dim SimboloLinea As String
        Dim SubLinea As String
        Dim Ajuste As String
        Dim Columna As String
        Dim ColA As String
        Dim CuentaAnterior As String
        Dim CuentaActual As String
        Dim SimboloAnterior As String
        Dim SimboloAnteriorDet As String


        ' numero1 and numero2 gather a layout line's two amounts across its detail rows. They are
        ' reset for each line, so nothing carries between lines except through the per-column
        ' arrays.
        Dim numero1 As Decimal
        Dim numero2 As Decimal
        Dim Numero3 As Decimal
        Dim SumaCuenta As Decimal
        Dim SumaCuentas As Decimal
        Dim SumaSubLinea As Decimal
        Dim SumaSubLineas As Decimal
        Dim SumaGeneral As Decimal
        Dim SumaGeneralU As Decimal
        Dim SumaGeneralU2 As Decimal
        ' X is the Detalle row index: the first column advances it as it adds rows, and each later
        ' column resets it to 0 and walks the same rows again.
        Dim X As Integer

        'Se cargan los valores de la cabecera

        Dim I As Integer

        ' Fol is written to Numero10 of each row: 1 after a "T" line, 0 after "E", "F", "+" and
        ' "-" lines, and left unchanged by group markers.
        Dim Fol As Integer
        ' Starts at 11 so layout column titles land in Campo11, Campo12 and on, matching the
        ' Numero11, Numero12 cells the column loop fills.
        Dim FolCab As Integer

        ' Set by a ")" line or by a detail row with symbol "T", and cleared once the next output
        ' row has been written with the total fields.
        Dim TotalGrupo As Boolean = False
        ' Set by a "]" line and cleared after the next output row is written with the accumulated
        ' totals.
        Dim AbrirGrupoAcumular As Boolean = False
        Dim FilaFinal As DataRow
        Dim fi As String
        Dim actual As Boolean = False


        ' The shared DataSet is disposed and replaced by a fresh one read from the XML file at
        ' Direccion. Its Detalle rows are cleared so only rows built here remain, while Cabecera
        ' receives one more row below.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)
        ds.Tables("Detalle").Clear()
        ' Both connections are opened before the Try, so the Finally block can always close them
        ' and hand them to ser.Cerrar; cnn runs the header query.
        cnn = ser.Abrir 'Conexion Local Empresa Logged ND
        cnn2 = ser.Abrir 'Conexion Local Empresa Logged ND
        ' This Try has no Catch, so any exception after this point reaches the caller once the
        ' Finally block has closed the connections.
        Try

        ' The header row is filled in two steps, column titles first and company data next. It is
        ' added to Cabecera only inside the company query's read loop.
        FilaFinal = ds.Tables("Cabecera").NewRow
        Dim adecuacion As New sentAdecuacion.Adecuacion
        dar = adecuacion.DesColumnas(Codigo_De_Adecuacion)
        FolCab = 11
        Columna = "Campo"
        ColA = "Campo"
        While dar.Read
            fi = dar.Item("Descripcion")
            Columna = "Campo" + FolCab.ToString
            FilaFinal.Item(Columna) = fi
            FolCab = FolCab + 1
            I = I + 1
        End While
        dar.Close()
        ' Pide el Resultado
        Cuenta = ""
        ' Reads the company names and tax numbers, the accountant data and the fiscal period start
        ' and end for EmpCodigo, plus the number and description of the account configured as the
        ' result account. EmpCodigo is appended as a numeric literal, and the tabs are only
        ' whitespace in the SQL.
        Cuenta = " SELECT " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & _
                 "                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA," & vbTab & _
                 "         RTRIM(isnull(e.nomcontribuyente,   '')) " & vbTab & vbTab & "AS NOMCONTRIBUYENTE," & vbTab & _
                 " RTRIM(isnull(e.ruccontribuyente,   '')) " & vbTab & vbTab & "AS RUCCONTRIBUYENTE, " & vbTab & _
                 " RTRIM(isnull(e.nomrepresentante,   '')) " & vbTab & vbTab & "AS NOMREPRESENTANTE, " & vbTab & _
                 " RTRIM(isnull(e.rucrepresentante,   ''))" & vbTab & vbTab & "AS RUCREPRESENTANTE, " & vbTab & _
                 " RTRIM(isnull(c.nomcontador,        '')) " & vbTab & vbTab & "AS NOMCONTADOR,    " & vbTab & _
                 "     RTRIM(isnull(c.ruccontador,        '')) " & vbTab & vbTab & "AS RUCONTADOR,     " & vbTab & _
                 "     RTRIM(isnull(c.formularionro,      '')) " & vbTab & vbTab & "AS FORMULARIONRO,   " & vbTab & _
                 " c.cuentaresultado " & vbTab & vbTab & vbTab & "        " & vbTab & "    AS RESULTADO,   " & vbTab & vbTab & _
                 " p.numplancuenta" & vbTab & vbTab & vbTab & vbTab & "                AS NUMRESULTADO,  " & vbTab & _
                 "     rtrim(isnull(p.desplancuenta,      ''))    " & vbTab & "AS DESRESULTADO,  " & vbTab & _
                 "     RTRIM(isnull(c.nroorden2,          ''))    " & vbTab & "AS NROORDEN," & vbTab & vbTab & _
                 "     RTRIM(isnull(c.inicio," & vbTab & vbTab & "     ''))" & vbTab & "    AS INICIO," & vbTab & vbTab & _
                 "         RTRIM(isnull(c.fin," & vbTab & vbTab & "         ''))       AS FIN   " & vbTab & vbTab & vbTab & _
                 "     FROM empresa e, conparametro c, plancuentas p       " & vbTab & vbTab & vbTab & _
                 "         WHERE e.codempresa =  c.codempresa               " & vbTab & vbTab & vbTab & vbTab & _
                 "         AND p.codplancuenta = c.cuentaresultado        " & vbTab & vbTab & vbTab & vbTab & _
                 "         AND e.codempresa = " & EmpCodigo & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            "
        ' Failures of the header query are swallowed. The report still runs, but no header row is
        ' added, and NumCuenta and DesPlanCuenta stay Nothing for any "#RESULTADO" line.
        Try
            cmd = New SqlClient.SqlCommand(Cuenta, cnn)
            dar = cmd.ExecuteReader()
            Try
                While dar.Read()
                    FilaFinal.Item("Campo1") = dar("NOMFANTASIA")
                    FilaFinal.Item("Campo2") = dar("NOMCONTRIBUYENTE")
                    FilaFinal.Item("Campo3") = dar("RUCCONTRIBUYENTE")
                    FilaFinal.Item("Campo4") = dar("NOMREPRESENTANTE")
                    FilaFinal.Item("Campo5") = dar("NOMCONTADOR")
                    FilaFinal.Item("Campo6") = dar("RUCONTADOR")
                    ' These values are kept for later: "#RESULTADO" details are rewritten to use
                    ' the result account's number and description.
                    CuentaPadre = CStr(dar("RESULTADO"))
                    NumCuenta = CStr(dar("NUMRESULTADO"))
                    DesPlanCuenta = CStr(dar("DESRESULTADO"))
                    FilaFinal.Item("Campo7") = Formulario_Numero
                    FilaFinal.Item("Campo8") = Numero_De_Orden
                    FilaFinal.Item("Campo9") = Nombre_Del_Formulario
                    ' INICIO and FIN are converted implicitly to Date, and their day, month and
                    ' year are split across Numero1 to Numero6.
                    Fecha = dar("INICIO") : FilaFinal.Item("Numero1") = Fecha.Day : FilaFinal.Item("Numero2") = Fecha.Month : FilaFinal.Item("Numero3") = Fecha.Year
                    Fecha = dar("FIN") : FilaFinal.Item("Numero4") = Fecha.Day : FilaFinal.Item("Numero5") = Fecha.Month : FilaFinal.Item("Numero6") = Fecha.Year
                    ' Only the years of the first two range ends are kept. They are read before
                    ' the variation setup reassigns Hasta1 and Hasta2.
                    Fecha = Hasta1 : FilaFinal.Item("Numero7") = Fecha.Year
                    Fecha = Hasta2 : FilaFinal.Item("Numero8") = Fecha.Year
                    ' Val of an empty or non-numeric size is 0, so the title size defaults to 14.
                    If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                    FilaFinal.Item("Numero15") = Val(Tamano_Titulo)
                    ds.Tables("Cabecera").Rows.Add(FilaFinal)
                End While
                dar.Close()
            Catch

            Finally
                ' Closes the reader also when a read or Rows.Add throws inside the inner Try.
                dar.Close()
            End Try
        Catch

        End Try

        dar = adecuacion.DetAdecuacion(Codigo_De_Adecuacion, 0)
        While dar.Read
            CodigoDeColAdecuacion = dar.Item("COLADECUACION")
        End While
        dar.Close()
        If CodigoDeColAdecuacion = 1 Then
            I = I + 1
        End If

        If EsVariacion Then
            DesdeFecha = Desde1
            DesdeFecha2 = Desde2
            DesdeFecha3 = Desde3
            HoraDesde = Hasta1
            HoraHasta = Hasta2
            FecInforme = Hasta3
            I = I - 1
            NumeroDeColumnas = 2
        Else
            NumeroDeColumnas = 1
        End If
        ' MakeTableAcumularColumna runs once before the passes and again at the start of the
        ' second variation pass.
        MakeTableAcumularColumna()
        For Item = 1 To NumeroDeColumnas

            ' First variation pass: every range moves one period back. Range 1 takes range 2's
            ' values, and ranges 2 and 3 both take range 3's, so the amounts computed belong to
            ' the previous period.
            If EsVariacion And Item = 1 Then
                MakeTableAcumularColumnaTemp()
                Desde1 = DesdeFecha2
                Hasta1 = HoraHasta
                Desde2 = DesdeFecha3
                Hasta2 = FecInforme
                Desde3 = DesdeFecha3
                Hasta3 = FecInforme
                I = I + 1
            Else
                If EsVariacion Then
                    MakeTableAcumularColumna()
                    MakeTableAcumular()
                    MakeTable()
                    ds.Tables("Detalle").Clear()
                    X = 0
                    Desde1 = DesdeFecha
                    Hasta1 = HoraDesde
                    Desde2 = DesdeFecha2
                    Hasta2 = HoraHasta
                    Desde3 = DesdeFecha3
                    Hasta3 = FecInforme
                    I = I - 1
                End If
            End If
            'Alphabet Columns

            For Col = 11 To I + 10
                ' Per-column arrays of line amounts, indexed from 1 in layout order and rebuilt
                ' for every column, so a "#LINEA" formula only reaches lines of the same column.
                ' Indexes run to 15000, so a column with more layout lines than that throws
                ' IndexOutOfRangeException.
                Dim ColumnaSaldoTemp(15000) As Decimal
                Dim ContadorDeColumnasTemp As Long = 1

                Dim ColumnaSaldo(15000) As Decimal
                Dim ContadorDeColumnas As Long = 1

                ' Indexes below I + 10 compute a column from the layout; the last index only
                ' copies accumulated totals.
                If Col < I + 10 Then
                    '#Celda Numero
                    If Col > 11 Then
                        X = 0
                    Else
                        MakeTable()
                    End If
                    Columna = "Numero" + Col.ToString()
                    MakeTableAcumular()
                    ' The lines of this layout column. Each line's detail rows, read through
                    ' DetAdecuacion2, supply the accounts and symbols that build numero1 and
                    ' numero2.
                    dar = adecuacion.DetAdecuacion(Codigo_De_Adecuacion, Col - 10)
                    While dar.Read
                        Linea = dar.Item("Linea") : CodAdecuacion = dar.Item("CodAdecuacion") : ColAdecuacion = dar.Item("ColAdecuacion") : DescripcionLinea = dar.Item("Descripcion") : SimboloLinea = dar.Item("Simbolo")
                        dar2 = adecuacion.DetAdecuacion2(Codigo_De_Adecuacion, Linea, ColAdecuacion)
                        Numero3 = 0
                        SumaCuentasU = 0
                        SumaCuentassU = 0
                        numero1 = 0
                        numero2 = 0
                        ' CuentaAnterior ends up as the account of the line's first detail row,
                        ' and is later written to the output row.
                        CuentaAnterior = ""
                        While dar2.Read
                            SimboloAnteriorDet = ""
                            SubLinea = dar2.Item("SubLinea")
                            Linea = dar2.Item("Linea")
                            CodAdecuacion = dar2.Item("CodAdecuacion")
                            ColAdecuacion = dar2.Item("ColAdecuacion")
                            Cuenta = dar2.Item("Cuenta")
                            CuentaActual = Cuenta
                            If CuentaAnterior = "" Then CuentaAnterior = CuentaActual
                            ' Ajuste names which ranges feed the account balances: "Anterior",
                            ' "Actual" or "Variacion".
                            Ajuste = dar2.Item("Saldo")
                            Descripcion = dar2.Item("Descripcion")
                            Simbolo = dar2.Item("Simbolo")
                            If Simbolo.Trim = "F" Then
                                ' Descriptions shorter than 10 characters make Substring throw,
                                ' and the Catch lets them go on to the "#LINEA" check; a failure
                                ' of CalculoResultado ends the report.
                                Try
                                    If Descripcion.Substring(0, 10).ToUpper = "#RESULTADO" Then
                                        ' The result calculation for range 1 and range 2 replaces,
                                        ' rather than adds to, whatever numero1 and numero2 held.
                                        ' The detail is then rewritten as a "+" "Actual" row on
                                        ' the result account, so the balance block below also adds
                                        ' that account's balances for the same two ranges to the
                                        ' computed result.
                                        numero1 = CalculoResultado(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, Tamano_Titulo)
                                        numero2 = CalculoResultado(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, Tamano_Titulo)
                                        Cuenta = NumCuenta
                                        CuentaActual = Cuenta
                                        ' CuentaAnterior is replaced only when the line's first
                                        ' account was "0".
                                        If CuentaAnterior = "0" Then CuentaAnterior = CuentaActual
                                        Ajuste = "Actual"
                                        Descripcion = DesPlanCuenta
                                        Simbolo = "+"
                                    End If
                                Catch ex As ArgumentOutOfRangeException
                                End Try
                                If Descripcion.ToUpper.StartsWith("#LINEA", StringComparison.Ordinal) Then
                                    Dim Cadena As String = ""
                                    Dim CadenaAux As String = ""
                                    Dim CadenaFinal As String = ""
                                    Dim CadenaProc As String = ""
                                    Dim Signo As String = ""
                                    Dim J As Integer
                                    ' Scanning starts at index 6, right after the six-character
                                    ' prefix. When no operator is found, J ends at the
                                    ' description's length, Signo stays empty, no case below
                                    ' matches and the amounts keep their earlier values.
                                    For J = 6 To (Descripcion.Length - 1)
                                        If Descripcion.Substring(J, 1) = "*" Then
                                            Signo = "*"
                                            Exit For
                                        End If
                                        If Descripcion.Substring(J, 1) = "%" Then
                                            Signo = "%"
                                            Exit For
                                        End If
                                        If Descripcion.Substring(J, 1) = "/" Then
                                            Signo = "/"
                                            Exit For
                                        End If
                                        If Descripcion.Substring(J, 1) = "+" Then
                                            Signo = "+"
                                            Exit For
                                        End If
                                        If Descripcion.Substring(J, 1) = "-" Then
                                            Signo = "-"
                                            Exit For
                                        End If
                                        CadenaFinal = CadenaFinal + Descripcion.Substring(J, 1)
                                    Next
                                    Try
                                        For K As Integer = J To Descripcion.Length - 1
                                            If Descripcion.Substring(K, 6) = "#LINEA" Then
                                                CadenaAux = Descripcion.Substring(K, (Descripcion.Length) - K)
                                                CadenaAux = SoloNumeros(CadenaAux)
                                            End If
                                            CadenaProc = CadenaProc + Descripcion.Substring(K, 1)
                                        Next
                                    Catch ex As Exception
                                    End Try
                                    Cadena = Descripcion.Substring(J, (Descripcion.Length - J))
                                    Cadena = SoloNumeros(Cadena)
                                    Select Case Signo
                                        Case "*"
                                            ' CadenaFinal converts implicitly to the array index
                                            ' and Cadena to a number. A non-numeric line number or
                                            ' operand, or a zero operand for "/", throws and ends
                                            ' the report through the outer Try. "%" takes a
                                            ' percentage: 20 applied to 1500 gives 300.
                                            numero1 = (ColumnaSaldoTemp(CadenaFinal)) * Cadena
                                            numero2 = (ColumnaSaldo(CadenaFinal)) * Cadena
                                        Case "%"
                                            numero1 = (ColumnaSaldoTemp(CadenaFinal)) * Cadena / 100
                                            numero2 = (ColumnaSaldo(CadenaFinal)) * Cadena / 100
                                        Case "/"
                                            numero1 = (ColumnaSaldoTemp(CadenaFinal)) / Cadena
                                            numero2 = (ColumnaSaldo(CadenaFinal)) / Cadena
                                        Case "+"
                                            numero1 = (ColumnaSaldoTemp(CadenaFinal)) + Cadena
                                            numero2 = (ColumnaSaldo(CadenaFinal)) + Cadena
                                        Case "-"
                                            numero1 = (ColumnaSaldoTemp(CadenaFinal)) - Cadena
                                            numero2 = (ColumnaSaldo(CadenaFinal)) - Cadena
                                    End Select
                                End If
                            End If
                            ' A "T" detail sets both amounts to the number in its description and
                            ' marks a pending total. A "T" line whose last detail has this symbol
                            ' then shows that literal instead of the group sums.
                            If Simbolo.Trim = "T" Then numero1 = SoloNumeros(Descripcion) : numero2 = SoloNumeros(Descripcion) : TotalGrupo = True

                            ' Element 1 of Saldo's result is the balance used. "Anterior" uses
                            ' ranges 2 and 3, "Actual" uses ranges 1 and 2, and "Variacion" uses
                            ' the differences range 1 minus 2 and range 2 minus 3. With balances
                            ' 100, 70 and 40 over ranges 1 to 3, a "+" "Variacion" row adds 30 to
                            ' numero1 and 30 to numero2.
                            If Simbolo.Trim = "+" Or Simbolo.Trim = "-" Then
                                Select Case Ajuste
                                    Case "Anterior"
                                        If Simbolo.Trim = "+" Then
                                            ' actual stays False as declared, so a "+" "Anterior"
                                            ' row takes the Else branch and adds.
                                            If actual = True Then
                                            Else
                                                numero1 = numero1 + Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                                numero2 = numero2 + Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                            End If
                                        ElseIf Simbolo.Trim = "-" Then
                                            numero1 = numero1 - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                            numero2 = numero2 - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                        End If
                                    Case "Actual"
                                        If Simbolo.Trim = "+" Then
                                            numero1 = numero1 + Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                            numero2 = numero2 + Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                        ElseIf Simbolo.Trim = "-" Then
                                            numero1 = numero1 - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                            numero2 = numero2 - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                        End If
                                    Case "Variacion"
                                        If Simbolo.Trim = "+" Then
                                            numero1 = numero1 + (Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))
                                            numero2 = numero2 + (Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))
                                        ElseIf Simbolo.Trim = "-" Then
                                            numero1 = numero1 - (Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))
                                            numero2 = numero2 - (Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))
                                        End If
                                End Select
                            End If
                        End While
                        ' A line symbol "-" hands negated amounts to MakeDsTotalizar, while
                        ' numero1 and numero2 keep their sign.
                        dar2.Close()
                        If SimboloLinea.Trim = "-" Then
                            MakeDsTotalizar(numero1 * -1, numero2 * -1)
                        Else
                            MakeDsTotalizar(numero1, numero2)
                        End If

                        ' "[", "]", "(" and ")" only open or close groups and produce no row. "T"
                        ' closes totals, and "E" writes a row labelled "." with zero amounts and
                        ' clears the account. "F", "+" and "-" take the line's own amounts, "-"
                        ' with the sign reversed.
                        Select Case SimboloLinea.Trim
                            Case "["
                                MakeDsAbrirAcumular()
                            Case "]"
                                AbrirGrupoAcumular = True
                            Case "("
                                MakeDsAbrir()
                            Case ")"
                                TotalGrupo = True
                            Case "T"
                                SimboloAnterior = DescripcionLinea
                                ' A total is taken only when a ")" line or a "T" detail marked
                                ' one; otherwise the "T" row shows zeros.
                                If TotalGrupo Then
                                    ' Simbolo is still Nothing when no detail row has been read
                                    ' yet in this call.
                                    If Simbolo = Nothing Then Simbolo = ""
                                    If Simbolo.Trim = "T" Then
                                        SumaGeneral1 = numero1
                                        SumaGeneral = numero2
                                    Else
                                        SumaGeneral1 = MakeDsTotal()
                                        SumaGeneral = MakeDsTotal2()
                                    End If
                                    SumaGeneralU = MakeDsTotalBalance()
                                    SumaGeneralU2 = MakeDsTotal2Balance()
                                    MakeDsTotalizarAcumular(SumaGeneralU, SumaGeneralU2)
                                    MakeDsCerrar()
                                Else
                                    SumaGeneral1 = 0
                                    SumaGeneral = 0
                                    SumaGeneralU = 0
                                    SumaGeneralU2 = 0
                                End If
                                ' A "]" seen earlier makes this "T" row show the accumulated-group
                                ' totals instead, overriding the values just set.
                                If AbrirGrupoAcumular Then
                                    SumaGeneral1 = MakeDsTotalAcumular()
                                    SumaGeneral = MakeDsTotal2Acumular()

                                    SumaGeneralU = MakeDsTotalAcumular()
                                    SumaGeneralU2 = MakeDsTotal2Acumular()
                                    MakeDsCerrarAcumular()
                                    MakeDsTotalizarAcumular(SumaGeneralU, SumaGeneralU2)
                                End If
                                Fol = 1
                            Case "E"
                                SimboloAnterior = "."
                                SumaGeneral1 = 0
                                SumaGeneral = 0
                                SumaGeneralU = 0
                                SumaGeneralU2 = 0
                                CuentaAnterior = ""
                                Fol = 0
                            Case "F"
                                MakeDsTotalizarBalance(numero1, numero2)
                                SimboloAnterior = DescripcionLinea
                                SumaGeneral1 = numero1
                                SumaGeneral = numero2
                                Fol = 0
                            Case "+"
                                SimboloAnterior = DescripcionLinea
                                SumaGeneral1 = numero1
                                SumaGeneral = numero2
                                CuentaAnterior = ""
                                Fol = 0
                            ' The stored amounts are negated, so a numero1 of 500 is kept and
                            ' shown as -500.
                            Case "-"
                                CuentaAnterior = ""
                                SimboloAnterior = DescripcionLinea
                                SumaGeneral1 = numero1 * (-1)
                                SumaGeneral = numero2 * (-1)
                                Fol = 0
                        End Select


                        ' Every line, group markers included, takes the next array slot, so
                        ' "#LINEA" numbers count marker lines too. A marker line stores the
                        ' amounts left from the line before it.
                        ColumnaSaldoTemp(ContadorDeColumnasTemp) = SumaGeneral1
                        ColumnaSaldo(ContadorDeColumnas) = SumaGeneral
                        ContadorDeColumnasTemp = ContadorDeColumnasTemp + 1
                        ContadorDeColumnas = ContadorDeColumnas + 1
                        ' Only non-marker lines add or update a Detalle row, so X counts output
                        ' rows, not layout lines.
                        If SimboloLinea.Trim <> "(" And SimboloLinea.Trim <> ")" And SimboloLinea.Trim <> "[" And SimboloLinea.Trim <> "]" Then


                            FilaFinal = ds.Tables("Detalle").NewRow
                            ' A plain row carries its label in Campo1 and Campo5, the account in
                            ' Campo3 and the two amounts in Numero1 and Numero2. It also puts the
                            ' first amount in the column's own cell.
                            If TotalGrupo = False And AbrirGrupoAcumular = False Then
                                FilaFinal.Item("Campo1") = SimboloAnterior
                                FilaFinal.Item("Campo5") = SimboloAnterior
                                FilaFinal.Item("Campo3") = CuentaAnterior
                                FilaFinal.Item("Numero1") = SumaGeneral1
                                FilaFinal.Item(Columna) = SumaGeneral1
                                FilaFinal.Item("Numero2") = SumaGeneral
                            End If

                            MasDetalleLinea = False
                            SimboloLinea.Trim()

                            ' A total row uses Campo2, Campo4 and Numero3 to Numero6 instead, the
                            ' last two from the balance or accumulation helpers, and clears the
                            ' pending total.
                            If TotalGrupo Then
                                FilaFinal.Item("Campo5") = SimboloAnterior
                                FilaFinal.Item("Campo2") = SimboloAnterior
                                FilaFinal.Item("Campo4") = CuentaAnterior
                                FilaFinal.Item("Numero3") = SumaGeneral1
                                FilaFinal.Item(Columna) = SumaGeneral1
                                FilaFinal.Item("Numero4") = SumaGeneral
                                FilaFinal.Item("Numero5") = SumaGeneralU
                                FilaFinal.Item("Numero6") = SumaGeneralU2
                                TotalGrupo = False
                                If SimboloLinea.Trim = "T" Then MasDetalleLinea = True
                            End If

                            If AbrirGrupoAcumular Then
                                FilaFinal.Item("Campo5") = SimboloAnterior
                                FilaFinal.Item("Campo2") = SimboloAnterior
                                FilaFinal.Item("Campo4") = CuentaAnterior
                                FilaFinal.Item("Numero3") = SumaGeneral1
                                FilaFinal.Item(Columna) = SumaGeneral1
                                FilaFinal.Item("Numero4") = SumaGeneral
                                FilaFinal.Item("Numero5") = SumaGeneralU
                                FilaFinal.Item("Numero6") = SumaGeneralU2
                                AbrirGrupoAcumular = False
                            End If

                            ' Rows whose current account is "1" or "2" get a flag of 1 in Numero9.
                            If CuentaActual = "1" Or CuentaActual = "2" Then
                                FilaFinal.Item("Numero9") = 1
                            End If
                            FilaFinal.Item("Numero10") = Fol
                            ' The first column adds the row, and later columns copy only their
                            ' cell into row X. Each column must therefore yield its output rows in
                            ' the same order and no more of them than the first, or Rows(X)
                            ' throws. "T" rows pass 0 to the column accumulation; other rows pass
                            ' their first amount.
                            If Col = 11 Then
                                ds.Tables("Detalle").Rows.Add(FilaFinal)
                                MakeDsAcumularColumna()
                                If SimboloLinea.Trim = "T" Then
                                    MakeDsAcumularColumnaTotalizar(0, 0, X)
                                Else
                                    MakeDsAcumularColumnaTotalizar(SumaGeneral1, SumaGeneral1, X)
                                End If
                                X = X + 1
                            Else
                                ds.Tables("Detalle").Rows(X).Item(Columna) = FilaFinal.Item(Columna)



                                If SimboloLinea.Trim = "T" Then
                                    MakeDsAcumularColumnaTotalizar(0, 0, X)
                                Else
                                    MakeDsAcumularColumnaTotalizar(SumaGeneral1, SumaGeneral1, X)
                                End If
                                X = X + 1

                            End If
                        End If
                    End While
                    dar.Close()
                Else
                    '#Llenar Columnas
                    If CodigoDeColAdecuacion > 1 And ConColumnaDeTotales Then


                        Columna = "Numero" + Col.ToString()


                        For X = 0 To AcumularColumna.Rows.Count - 1

                            ' In the second variation pass, the next column to the right gets the
                            ' first pass's totals kept in AcumularColumnaTemp.
                            If EsVariacion = True And Item = 2 Then
                                ColA = "Numero" + Convert.ToString(Col + 1)
                                ds.Tables("Detalle").Rows(X).Item(ColA) = AcumularColumnaTemp.Rows(X).Item(1)
                            End If
                            ds.Tables("Detalle").Rows(X).Item(Columna) = AcumularColumna.Rows(X).Item(1)

                            ' MakeTableAcumularColumnaTemp is called only at the start of the
                            ' first pass, so the totals copied here survive into the second pass.
                            If EsVariacion = True And Item = 1 Then
                                MakeDsAcumularColumnaTemp()
                                MakeDsAcumularColumnaTotalizarTemp(AcumularColumna.Rows(X).Item(1), AcumularColumna.Rows(X).Item(1), X)
                            End If

                        Next
                    End If
                End If
            Next
        Next


        Finally
        ' cnnPer is closed only when its Database is set. Both local connections are then closed
        ' and passed to ser.Cerrar, whether or not the report succeeded.
        If cnnPer.Database <> "" Then ser.Cerrar(cnnPer) : cnnPer.Close()
        cnn.Close()
        cnn2.Close()

        ser.Cerrar(cnn)
        ser.Cerrar(cnn2)
        End Try
        ' The returned DataSet is the same object held in ds, so the next call disposes and
        ' replaces it.
        Return ds
    End Function


End Class
