' Builds a multi-column account-balance report as a DataSet. It reads the report layout from an
' XML file, then fills the header row from the company, parameter and chart-of-accounts tables.
' Next it walks the layout's columns and lines and works out two amounts per line over the given
' date ranges. Each layout line is made of sub-lines that add or subtract balances from Saldo,
' take the result from CalculoResultado, apply arithmetic to an earlier line of the same column,
' or carry a fixed number. The line's own symbol opens, closes or totals groups through the MakeDs
' helpers. The first column creates the Detalle rows and later columns write into those same rows
' by position. In variation mode the walk runs twice: first with the ranges shifted, so its totals
' can be saved, then with the caller's ranges, copying the saved values back.
Imports System.Data.SqlClient
Imports System.Xml

Partial Public Class Informes


#Region "FLUJO DEL EFECTIVO - VARIACIONES"
    ''' <summary>
    ''' Desde1/Hasta1, Desde2/Hasta2 and Desde3/Hasta3 are three date ranges passed as strings.
    ''' "Actual" sub-lines read ranges 1 and 2, "Anterior" sub-lines read ranges 2 and 3, and
    ''' "Variacion" sub-lines read the change between them. Hasta1 and Hasta2 must convert to Date,
    ''' since their years go into the header. FactorCambio and Redondeo are only passed on to Saldo.
    ''' </summary>
    Public Function FlujoEfectivoVariacion(Direccion As String, EmpCodigo As Long, EmpDescripcion As String, SucCodigo As Long, SucDescripcion As String, UsuCodigo As Long, _
                                    Desde1 As String, Hasta1 As String, Desde2 As String, Hasta2 As String, Desde3 As String, Hasta3 As String, Codigo_De_Adecuacion As Long, _
                                    Activo As String, Pasivo As String, Ingresos As String, Egresos As String, _
                                    Resultados As String, Patrimonio As String, Formulario_Numero As String, Numero_De_Orden As String, Nombre_Del_Formulario As String, _
                                    Desde_Centro_De_Costos As Long, Hasta_Centro_De_Costos As Long, Desde_Sucursal As Long, Hasta_Sucursal As Long, Tamano_Titulo As String, _
                                    Optional EsVariacion As Boolean = False, Optional ConColumnaDeTotales As Boolean = True, Optional FactorCambio As Integer = 0, Optional MonInforme As Integer = 1, Optional MonPrincipal As Integer = 0, Optional MonSecundaria As Integer = 0, Optional Redondeo As Integer = 0) As DataSet

        Dim dr As DataRow
        Dim Cadena As String

        ' Set by a ")" line or by a "T" sub-line so that the next printed row is written as a
        ' closing total of the open line block; it is cleared once that row is written.
        Dim Bandera1 As Boolean = False
        ' Set by a "]" line so that the next "T" line closes the accumulated group and the next
        ' printed row is written as a total; it is cleared after that row.
        Dim Bandera2 As Boolean = False

        'VARIABLES PARA CALCULAR TOTAL
        Dim CodigoCuenta As String

        'VARIABLES PARA CALCULAR FECHAS
        Dim Fecha As Date
        ' Runs over dataset column numbers, from 11 for the first layout column up to
        ' UltimoContador + 10, whose last value is handled as the totals slot.
        Dim x1 As Integer

        ' Index of the Detalle row that the current printed line maps to; it restarts at 0 for
        ' each layout column, so every column lines up with the rows created by the first one.
        Dim ContadorlineaCuenta As Integer
        Dim NumeroCuenta As String
        Dim DescripcionCuenta As String

        '==========================================
        'Separar Numero de Descripcion de Cuenta
        '==========================================
        Dim Numero As String
        Dim Cuenta As String
        Dim CuentaLinea As String
        Dim NumeroCuentacpls As String
        ' Operator found in a #LINEA formula (*, %, /, + or -), or empty when the description has
        ' none.
        Dim VarSALDOLINEA As String
        ' Position in a #LINEA description where the operator stopped the scan, which is also
        ' where the operand text starts.
        Dim indice As Integer
        Dim i As Integer

        Dim Resultado As String
        Dim NumResultado As String
        Dim DesResultado As String

        Dim SubLinea As String
        Dim LineaDetDetAdecuacion As String
        Dim CodDetDetAdecuacion As String
        Dim ColDetDetAdecuacion As String
        Dim TipoSaldo As String
        Dim Descripcion As String
        Dim Simbolo As String
        Dim CuentaDescripcion As String

        ' Written to Numero10 of each printed row: 1 after a "T" line and 0 after "E", "F", "+" or
        ' "-" lines; any other symbol leaves the previous value.
        Dim Titulo As Integer

        ' ColAdecuacion of the last row read for layout column 0. A value above 1 turns the last
        ' slot into a vertical total, and exactly 1 makes it an ordinary column.
        Dim FilaAdecuacion As Integer
        ' Number of passes over the layout: 2 in variation mode, otherwise 1.
        Dim Vuelta As Integer

        ' Copies of the caller's three ranges, taken before pass 1 shifts them, so that pass 2 can
        ' restore them.
        Dim Desde1_Original As String
        Dim Desde2_Original As String
        Dim Desde3_Original As String
        Dim Hasta1_Original As String
        Dim Hasta2_Original As String
        Dim Hasta3_Original As String

        Dim pasada As Integer

        ' Amounts written to the row of the current line: Total1 for the first balance and Total2
        ' for the second.
        Dim Total1 As Decimal
        Dim Total2 As Decimal

        ' Balance totals written to Numero5 and Numero6 of total rows.
        Dim SaldoCtaTotal1 As Decimal
        Dim SaldoCtaTotal2 As Decimal

        ' Starts False and is not assigned again in this function, so "Anterior" sub-lines with
        ' "+" always add their balances.
        Dim InformeLineaAnterior As Boolean = False

        ' Number of column slots that x1 walks. It starts as the count of layout column headings
        ' and is then adjusted for FilaAdecuacion and for each variation pass.
        Dim UltimoContador As Integer

        ' Index 1 keeps the first totals column's sum and index 2 keeps its column name, so a
        ' later pass can write the sum back after Detalle has been rebuilt; contador stays 0 until
        ' they are filled.
        Dim column(2) As String
        Dim contador As Byte = 0

        'INICIALIZAR DATASET - OK
        _dataSet.Dispose()
        ' After ReadXml the set must hold tables named Cabecera and Detalle with the Campo and
        ' Numero columns used below, because rows are addressed only by those names.
        _dataSet = New DataSet

        '--------------------------
        'LEER ADECUACION DEL XML
        '--------------------------
        Dim configuracionXml As New XmlReaderSettings()
        ' With DTD processing ignored and no resolver, no external DTD or entity is fetched while
        ' the layout file is read.
        configuracionXml.DtdProcessing = DtdProcessing.Ignore
        configuracionXml.XmlResolver = Nothing
        Using lectorXml As XmlReader = XmlReader.Create(Direccion, configuracionXml)
            _dataSet.ReadXml(lectorXml)
        End Using

        'LIMPIAR TABLA - OK
        _dataSet.Tables("Detalle").Clear()

        'ABRIR - OK
        _connection = _connectionManager.Abrir
        ' Two connections are opened here; the Finally block closes both and passes them to Cerrar
        ' whatever happens in between.
        _detailConnection = _connectionManager.Abrir
        Try

        'NUEVA FILA - OK
        dr = _dataSet.Tables("Cabecera").NewRow()

        Dim adec As New sentAdecuacion.Adecuacion()

        ' Each row returned for the layout code gives one column heading, stored from Campo11
        ' onward, and UltimoContador counts them; three headings fill Campo11 to Campo13 and leave
        ' UltimoContador at 3.
        _reader = adec.DesColumnas(Codigo_De_Adecuacion)
        Dim columnaDescripcion As String
        ' Headings start at Campo11 because Campo1 to Campo9 carry the header fields.
        Dim posicionColumna As Integer = 11
        Dim descripcionColumnaDataSet As String = "Campo"
        Dim AlmaColumna As String = "Campo"

        While _reader.Read
            columnaDescripcion = CStr(_reader("Descripcion"))
            'COLOCAR 
            descripcionColumnaDataSet = "Campo" & posicionColumna.ToString
            dr(descripcionColumnaDataSet) = columnaDescripcion
            posicionColumna += 1
            UltimoContador += 1
        End While
        _reader.Close()
        '----------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------
        '--------------------------
        'LEER EMPRESA Y CABECERA
        '--------------------------
        Cadena = ""
        '----------------------------------------------
        '       [ ESTRUCTURA DE LA TABLA ]
        '----------------------------------------------
        'TABLA EMPRESA
        '----------------------------------------------
        'CODEMPRESA - NUMERIC(18)
        'NOMEMPRESA - VARCHAR(100)
        'NOMFANTASIA - VARCHAR(100)
        'NOMSHORT - VARCHAR(100)
        'NOMCONTRIBUYENTE - VARCHAR(100)
        'RUCCONTRIBUYENTE - VARCHAR(100)
        'NOMREPRESENTANTE - VARCHAR(100)
        'RUCREPRESENTANTE - VARCHAR(100)
        'DIRECCION - VARCHAR(100)
        'PROPIETARIO - VARCHAR(100)
        'RUCPROPIETARIO - VARCHAR(100)
        'TELEFONO - VARCHAR(100)
        'FAX - VARCHAR(100)
        '----------------------------------------------
        'TABLA CONPARAMETRO
        '----------------------------------------------
        'CODEMPRESA - NUMERIC(18)
        'CODEMPRESALICENCIA - NUMERIC(18)
        'NOMSISTEMA - VARCHAR(100)
        'MONPRINCIPAL - NUMERIC(18)
        'MONSECUNDARIA - NUMERIC(18)
        'NOMSHORT - VARCHAR(100)
        'INICIO - DATETIME
        'FIN - DATETIME
        'NOMCONTADOR - VARCHAR(100)
        'RUCCONTADOR - VARCHAR(100)
        'CONTROLDETALLADO - VARCHAR(100)
        'FORMULARIONRO - VARCHAR(100)
        'NROORDEN2 - VARCHAR(100)
        'CUENTARESULTADO - VARCHAR(100)
        '----------------------------------------------
        'TABLA PLANCUENTAS
        '----------------------------------------------
        'CODEMPRESA - NUMERIC(18)
        'CODPLANCUENTA - NUMERIC(18)
        'NUMPLANCUENTA - VARCHAR(100)
        'DESPLANCUENTA - VARCHAR(255)
        '----------------------------------------------

        '----------------------------------------------
        'LEER INFORMACION DE LA EMPRESA - CABECERA - OK
        '----------------------------------------------
        '----------------------------------------------
        'RESULTADO ( CUENTA ) - OK
        '----------------------------------------------
        '----------------------------------------------
        'RESULTADO ( NUMPLANCUENTA ) - OK
        '----------------------------------------------
        '----------------------------------------------
        'RESULTADO ( DESPLANCUENTA ) - OK
        '----------------------------------------------
        Cadena = " SELECT 							                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,	         " & _
                 "RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 " & _
                 "RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	 " & _
                 "RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	 " & _
                 "RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, 	 " & _
                 "RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     " & _
                 "RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	     " & _
                 "RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 " & _
                 "c.cuentaresultado 			        	    AS RESULTADO,   		 " & _
                 "p.numplancuenta				                AS NUMRESULTADO,  	     " & _
                 "rtrim(isnull(p.desplancuenta,      ''))    	AS DESRESULTADO,  	     " & _
                 "RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		     " & _
                 "RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		         " & _
                 "RTRIM(isnull(c.fin,		         ''))       AS FIN   			     " & _
                 "FROM empresa e, conparametro c, plancuentas p       			         " & _
                 "WHERE e.codempresa =  c.codempresa               				         " & _
                 "AND p.codplancuenta = c.cuentaresultado        				         " & _
                 "AND e.codempresa = " & EmpCodigo & "						            "

        ' If the query or any assignment in the loop fails, for example a date that will not
        ' convert, the empty Catch blocks end it silently. The header row may then be missing and
        ' NumResultado and DesResultado hold nothing, yet the report goes on.
        Try
            cmd = New SqlCommand(Cadena, _connection)
            _reader = cmd.ExecuteReader

            Try
                Do While _reader.Read
                    dr.Item("Campo1") = _reader.Item("NOMFANTASIA")
                    dr.Item("Campo2") = _reader.Item("NOMCONTRIBUYENTE")
                    dr.Item("Campo3") = _reader.Item("RUCCONTRIBUYENTE")
                    dr.Item("Campo4") = _reader.Item("NOMREPRESENTANTE")
                    dr.Item("Campo5") = _reader.Item("NOMCONTADOR")
                    dr.Item("Campo6") = _reader.Item("RUCONTADOR")
                    ' These three values are kept for #RESULTADO sub-lines, which take their
                    ' account number and description from them.
                    Resultado = _reader.Item("RESULTADO")
                    NumResultado = _reader.Item("NUMRESULTADO")
                    DesResultado = _reader.Item("DESRESULTADO")
                    dr.Item("Campo7") = Formulario_Numero
                    dr.Item("Campo8") = Numero_De_Orden
                    dr.Item("Campo9") = Nombre_Del_Formulario
                    ' The period start and end from the parameters table are split into day, month
                    ' and year in Numero1 to Numero6.
                    Fecha = _reader.Item("INICIO")
                    dr.Item("Numero1") = Fecha.Day
                    dr.Item("Numero2") = Fecha.Month
                    dr.Item("Numero3") = Fecha.Year
                    Fecha = _reader.Item("FIN")
                    dr.Item("Numero4") = Fecha.Day
                    dr.Item("Numero5") = Fecha.Month
                    dr.Item("Numero6") = Fecha.Year

                    ' The Hasta strings are converted to Date by Visual Basic's implicit
                    ' conversion, which follows the current culture; their years go to Numero7 and
                    ' Numero8.
                    Fecha = Hasta1
                    dr.Item("Numero7") = Fecha.Year

                    Fecha = Hasta2
                    dr.Item("Numero8") = Fecha.Year

                    ' A blank or non-numeric title size gives Val 0 and falls back to 14, so ""
                    ' and "abc" both become 14, while "12pt" gives 12.
                    If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14

                    dr.Item("Numero15") = Val(Tamano_Titulo)

                    ' The header row is added from inside the read loop, so it is added only when
                    ' the query returns a row.
                    _dataSet.Tables("Cabecera").Rows.Add(dr)
                Loop
                _reader.Close()
            Catch
            End Try
        Catch
        End Try

        ' Rows of layout column 0 are read only for ColAdecuacion, and the last row's value wins;
        ' with no rows FilaAdecuacion stays 0.
        _reader = adec.DetAdecuacion(Codigo_De_Adecuacion, 0)
        While _reader.Read
            'CAPTURA UNA COLUMNA EN LA CUAL SE REALIZA LA TOTALIZACION
            FilaAdecuacion = _reader.Item("COLADECUACION")
        End While
        _reader.Close()
        '--------------------------------------------------------------

        If FilaAdecuacion = 1 Then
            ' With FilaAdecuacion = 1 an extra slot is added, so every heading gets an ordinary
            ' column and the final slot writes nothing, because the totals branch needs a value
            ' above 1. With FilaAdecuacion = 2 and three headings, x1 = 11 and 12 are ordinary
            ' columns and 13 is the total. With FilaAdecuacion = 0, slot 13 is neither computed
            ' nor totalled.
            UltimoContador = UltimoContador + 1
        End If

        ' UltimoContador drops by one here, rises again for pass 1 and drops again for pass 2.
        ' Pass 1 therefore walks the normal number of slots and pass 2 one fewer; the slot that
        ' pass 2 skips is refilled from what pass 1 saved.
        If EsVariacion Then
            Desde1_Original = Desde1
            Desde2_Original = Desde2
            Desde3_Original = Desde3

            Hasta1_Original = Hasta1
            Hasta2_Original = Hasta2
            Hasta3_Original = Hasta3

            UltimoContador = UltimoContador - 1
            Vuelta = 2
        Else
            Vuelta = 1
        End If


        MakeTableAcumularColumna()

        For pasada = 1 To Vuelta
            '------------------------------------------------
            If EsVariacion And pasada = 1 Then

                'SE CREO PARA ALMACENAR LAS FECHAS LUEGO REACTUALIZAR LAS FECHAS
                MakeTableAcumularColumnaTemp()

                ' Pass 1 shifts the ranges: range 1 takes range 2, range 2 takes range 3, and
                ' range 3 stays. "Actual" sub-lines then read the original ranges 2 and 3, and
                ' "Anterior" sub-lines read range 3 twice.
                Desde1 = Desde2_Original
                Hasta1 = Hasta2_Original

                Desde2 = Desde3_Original
                Hasta2 = Hasta3_Original

                Desde3 = Desde3_Original
                Hasta3 = Hasta3_Original

                UltimoContador = UltimoContador + 1
            Else
                If EsVariacion Then

                    ' Pass 2 recreates the working tables and clears Detalle, so pass 1's rows are
                    ' dropped. Only what pass 1 saved through the Temp tables and the column array
                    ' carries over.
                    MakeTableAcumularColumna()
                    MakeTableAcumular()
                    MakeTable()

                    '------------------------------------------------------------
                    'LIMPIA LA TABLA PARA VOLVER A CAPTURAR LOS VALORES DEL SUB
                    '------------------------------------------------------------
                    _dataSet.Tables("Detalle").Clear()
                    ContadorlineaCuenta = 0
                    Desde1 = Desde1_Original
                    Hasta1 = Hasta1_Original

                    Desde2 = Desde2_Original
                    Hasta2 = Hasta2_Original

                    Desde3 = Desde3_Original
                    Hasta3 = Hasta3_Original
                    UltimoContador = UltimoContador - 1
                End If
            End If
            '------------------------------------------------
            For x1 = 11 To UltimoContador + 10
                ' Holds each line's Total1 and Total2 by position, counted from 1 in reader order,
                ' so a #LINEA formula can refer to the k-th line of the same column. The arrays
                ' are recreated empty for every x1, and positions above 15000 fall outside them.
                Dim acumularColumnaArray(15000) As Decimal
                Dim ContColumnaArray As Long = 1

                Dim acumularTemp(15000) As Decimal
                Dim ContColumnaArrayTemp As Long = 1

                ' Every slot except the last computes an ordinary column; the last one goes to the
                ' totals branch.
                If x1 < (UltimoContador + 10) Then

                    'TEXTO
                    If x1 > 11 Then
                        ' Later columns start again at row 0, so they write into the rows created
                        ' while x1 was 11.
                        ContadorlineaCuenta = 0
                    Else
                        '********************************************
                        'CREAR TABLA VIRTUAL O TEMPORAL EN MEMORIA RAM
                        '********************************************
                        MakeTable()

                    End If

                    ' Name of the dataset column this slot fills; for x1 = 12 it is Numero12, read
                    ' from layout column 12 - 10 = 2.
                    descripcionColumnaDataSet = "Numero" & x1.ToString
                    MakeTableAcumular()
                    _reader = adec.DetAdecuacion(Codigo_De_Adecuacion, x1 - 10)
                    While _reader.Read

                        Dim LineaDetAdecuacion As String = _reader.Item("Linea")
                        Dim CodDetAdecuacion As String = _reader.Item("CodAdecuacion")
                        Dim ColDetAdecuacion As String = _reader.Item("ColAdecuacion")
                        Dim DesDetAdecuacion As String = _reader.Item("Descripcion")
                        Dim SimDetAdecuacion As String = _reader.Item("Simbolo")

                        ' Sub-lines of this layout line. Their results add up in _SaldoCta2 for
                        ' the first balance and _SaldoCta4 for the second, both starting at 0 for
                        ' each line.
                        _detailReader = adec.DetAdecuacion2(Codigo_De_Adecuacion, LineaDetAdecuacion, ColDetAdecuacion)
                        'VARIABLE ACUMULADORA - OK
                        Dim _SaldoCta2 As Decimal, _SaldoCta4 As Decimal

                        'TOTAL 1 - OK
                        _SaldoCta2 = 0
                        'TOTAL 2 - OK
                        _SaldoCta4 = 0
                        ' The first sub-line's account becomes the code printed for this line.
                        CodigoCuenta = ""
                        While _detailReader.Read

                            SubLinea = _detailReader.Item("SubLinea")
                            LineaDetDetAdecuacion = _detailReader.Item("Linea")
                            CodDetDetAdecuacion = _detailReader.Item("CodAdecuacion")
                            ColDetDetAdecuacion = _detailReader.Item("ColAdecuacion")
                            Cuenta = _detailReader.Item("Cuenta")
                            Numero = Cuenta

                            If CodigoCuenta = "" Then
                                CodigoCuenta = Numero
                            End If
                            TipoSaldo = _detailReader.Item("Saldo")
                            Descripcion = _detailReader.Item("Descripcion")
                            Simbolo = _detailReader.Item("Simbolo")

                            '-------------------
                            'SIMBOLO = F - OK
                            '-------------------
                            If Simbolo.Trim() = "F" Then
                                Try
                                    ' Substring(0, 10) throws on descriptions shorter than 10
                                    ' characters. The Catch absorbs only that, so short F
                                    ' descriptions go on to the #LINEA check, while a failure of
                                    ' CalculoResultado ends the report.
                                    If Descripcion.Substring(0, 10).ToUpper = "#RESULTADO" Then
                                        'Mostramos el Total de resultado
                                        _SaldoCta2 = CalculoResultado(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, Tamano_Titulo)
                                        _SaldoCta4 = CalculoResultado(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, Tamano_Titulo)

                                        ' After the two results are taken, the sub-line becomes a
                                        ' "+" "Actual" entry for the result account from the
                                        ' header query. The "+" branch below therefore also adds
                                        ' that account's Saldo for ranges 1 and 2 to the same
                                        ' sums.
                                        Cuenta = NumResultado
                                        Numero = Cuenta
                                        If CodigoCuenta = "0" Then
                                            CodigoCuenta = Numero
                                        End If
                                        TipoSaldo = "Actual"
                                        Descripcion = DesResultado
                                        Simbolo = "+"

                                    End If
                                Catch ex As ArgumentOutOfRangeException
                                End Try

                                '------------------
                                'CAPTURAR LINEAS
                                '------------------
                                If Descripcion.ToUpper.StartsWith("#LINEA", StringComparison.Ordinal) Then
                                    NumeroCuenta = ""
                                    DescripcionCuenta = ""
                                    CuentaLinea = ""
                                    NumeroCuentacpls = ""
                                    VarSALDOLINEA = ""
                                    ' A formula reads as #LINEA, a line position, an operator and
                                    ' an operand. For "#LINEA3%50" this loop starts after the
                                    ' six-character tag, collects "3" into CuentaLinea and stops
                                    ' at "%" with indice = 7. With no operator the loop runs to
                                    ' the end and none of the operator branches below assigns, so
                                    ' the sums keep their values.
                                    For indice = 6 To Descripcion.Length - 1
                                        If Descripcion.Substring(indice, 1) = "*" Then
                                            VarSALDOLINEA = "*"
                                            Exit For
                                        ElseIf Descripcion.Substring(indice, 1) = "%" Then
                                            VarSALDOLINEA = "%"
                                            Exit For
                                        ElseIf Descripcion.Substring(indice, 1) = "/" Then
                                            VarSALDOLINEA = "/"
                                            Exit For
                                        ElseIf Descripcion.Substring(indice, 1) = "+" Then
                                            VarSALDOLINEA = "+"
                                            Exit For
                                        ElseIf Descripcion.Substring(indice, 1) = "-" Then
                                            VarSALDOLINEA = "-"
                                            Exit For
                                        Else
                                            CuentaLinea = CuentaLinea & Descripcion.Substring(indice, 1)
                                        End If
                                    Next

                                    ' Scans the rest of the text for a second #LINEA tag.
                                    ' Substring(i, 6) throws once fewer than six characters
                                    ' remain, and the Catch ends the scan there.
                                    Try
                                        For i = indice To Descripcion.Length - 1
                                            If Descripcion.Substring(i, 6) = "#LINEA" Then

                                                'numero de la cadena
                                                DescripcionCuenta = Descripcion.Substring(i, Descripcion.Length - i)

                                                DescripcionCuenta = SoloNumeros(DescripcionCuenta)

                                            End If
                                            NumeroCuentacpls = NumeroCuentacpls & Descripcion.Substring(i, 1)
                                        Next
                                    Catch ex As Exception

                                    End Try

                                    'numero de la cadena
                                    NumeroCuenta = Descripcion.Substring(indice, Descripcion.Length - indice)

                                    ' The operand is whatever SoloNumeros returns for the text
                                    ' from the operator on; for "#LINEA3%50" that is
                                    ' SoloNumeros("%50").
                                    NumeroCuenta = SoloNumeros(NumeroCuenta)

                                    ' The operator combines the stored totals of line CuentaLinea
                                    ' in this column with the operand: % takes that percent, *
                                    ' multiplies, / divides, and + and - add or subtract. If the
                                    ' third line holds 200, "%" with operand 50 gives 100.
                                    ' CuentaLinea must convert to an integer inside the array; a
                                    ' line not yet read in this column still holds 0.
                                    If VarSALDOLINEA <> "*" Then
                                        If VarSALDOLINEA = "%" Then
                                            _SaldoCta2 = CDec(acumularColumnaArray(CInt(CuentaLinea)) * NumeroCuenta / 100)
                                            _SaldoCta4 = CDec(acumularTemp(CInt(CuentaLinea)) * NumeroCuenta / 100)
                                        ElseIf VarSALDOLINEA = "/" Then
                                            _SaldoCta2 = CDec(acumularColumnaArray(CInt(CuentaLinea)) / NumeroCuenta)
                                            _SaldoCta4 = CDec(acumularTemp(CInt(CuentaLinea)) / NumeroCuenta)
                                        ElseIf VarSALDOLINEA = "+" Then
                                            _SaldoCta2 = CDec(acumularColumnaArray(CInt(CuentaLinea)) + NumeroCuenta)
                                            _SaldoCta4 = CDec(acumularTemp(CInt(CuentaLinea)) + NumeroCuenta)
                                        ElseIf VarSALDOLINEA = "-" Then
                                            _SaldoCta2 = CDec(acumularColumnaArray(CInt(CuentaLinea)) - NumeroCuenta)
                                            _SaldoCta4 = CDec(acumularTemp(CInt(CuentaLinea)) - NumeroCuenta)
                                        End If
                                    Else
                                        _SaldoCta2 = CDec(acumularColumnaArray(CInt(CuentaLinea)) * NumeroCuenta)
                                        _SaldoCta4 = CDec(acumularTemp(CInt(CuentaLinea)) * NumeroCuenta)
                                    End If
                                End If


                            End If
                            '----------------------
                            'SIMBOLO = T - OK
                            '----------------------
                            If Simbolo.Trim() = "T" Then
                                ' Both sums become the number SoloNumeros returns for the
                                ' description, and Bandera1 is set so the next printed row is a
                                ' total.
                                _SaldoCta2 = SoloNumeros(Descripcion)
                                _SaldoCta4 = SoloNumeros(Descripcion)

                                Bandera1 = True
                            End If

                            '---------------------------------------------
                            'CUENTAS A SUMAR
                            '---------------------------------------------
                            If Simbolo.Trim() = "+" Or Simbolo.Trim() = "-" Then
                                '--------------------------
                                'LO QUE SE ENVIA A ANTERIOR
                                '--------------------------
                                Select Case TipoSaldo
                                    ' "Anterior" uses ranges 2 and 3, "Actual" ranges 1 and 2, and
                                    ' "Variacion" the change from range 2 to range 1 and from
                                    ' range 3 to range 2. Only index 1 of what Saldo returns is
                                    ' used, and any other balance type leaves the sums unchanged.
                                    Case "Anterior"
                                        '-----------------
                                        'SIMBOLO = +
                                        '-----------------
                                        If Simbolo.Trim = "+" Then
                                            If InformeLineaAnterior Then

                                            Else
                                                _SaldoCta2 += Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                                _SaldoCta4 += Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                            End If
                                            '-----------------
                                            'SIMBOLO = -
                                            '-----------------
                                        ElseIf Simbolo.Trim = "-" Then
                                            _SaldoCta2 -= Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                            _SaldoCta4 -= Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                        End If

                                    Case "Actual"
                                        If Simbolo.Trim = "+" Then
                                            _SaldoCta2 += Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                            _SaldoCta4 += Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                        ElseIf Simbolo.Trim = "-" Then
                                            _SaldoCta2 -= Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                            _SaldoCta4 -= Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                        End If

                                    ' For "+" with a balance of 500 in range 1 and 300 in range 2,
                                    ' _SaldoCta2 grows by 500 - 300 = 200.
                                    Case "Variacion"
                                        If Simbolo.Trim = "+" Then
                                            _SaldoCta2 += Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                            _SaldoCta4 += Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                        ElseIf Simbolo.Trim = "-" Then
                                            _SaldoCta2 -= Saldo(Cuenta, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                            _SaldoCta4 -= Saldo(Cuenta, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(Cuenta, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                                        End If

                                End Select

                            End If

                        End While 'FIN DE WHILE DE SUBADECUACION
                        _detailReader.Close()
                        '***********************************************************
                        '[ MENSAJE DE CONTROL ]
                        '***********************************************************
                        If SimDetAdecuacion.Trim = "-" Then
                            ' A line whose own symbol is "-" goes to MakeDsTotalizar with both
                            ' sums negated, so 150 and 90 are passed as -150 and -90.
                            MakeDsTotalizar(_SaldoCta2 * -1, _SaldoCta4 * -1)
                        Else
                            MakeDsTotalizar(_SaldoCta2, _SaldoCta4)
                        End If

                        '------------------
                        'SIMBOLO = [ INICIO DE GRUPO DE CUENTAS
                        '------------------
                        Select Case SimDetAdecuacion.Trim

                            'GRUPO INICIO
                            Case "["
                                ' "[" opens an accumulated group through MakeDsAbrirAcumular, and
                                ' like "(", ")" and "]" it prints no row.
                                MakeDsAbrirAcumular()

                                'GRUPO FIN
                            Case "]"
                                ' "]" only raises the flag; the group totals are taken at the next
                                ' "T" line.
                                Bandera2 = True

                                'SIMBOLO = ( - LINEA INICIO
                            Case "("
                                MakeDsAbrir()


                                'SIMBOLO = ) - LINEA FIN
                            Case ")"
                                Bandera1 = True


                                'SIMBOLO = T - DESCRIPCION
                            Case "T"

                                ' A "T" line prints a title or a total. With Bandera1 set, its
                                ' totals come from the open line block, or straight from the sums
                                ' when the last sub-line was a "T" constant. Without Bandera1 the
                                ' row carries zeros.
                                CuentaDescripcion = DesDetAdecuacion

                                If Bandera1 Then

                                    '---------------------------
                                    'ABRIR
                                    '---------------------------
                                    'INICIAR VARIABLES - CABECERA Y FILE
                                    If Simbolo = Nothing Then Simbolo = ""
                                    ' Simbolo is the last sub-line's symbol. When this line had no
                                    ' sub-lines it still holds a symbol from an earlier line, and
                                    ' before any sub-line was read it is Nothing, which the line
                                    ' above turns into an empty string.
                                    If (Simbolo.Trim = "T") Then
                                        Total1 = _SaldoCta2
                                        Total2 = _SaldoCta4
                                    Else
                                        'TOTAL 1
                                        Total1 = MakeDsTotal()
                                        'TOTAL 2
                                        Total2 = MakeDsTotal2()
                                    End If

                                    SaldoCtaTotal1 = MakeDsTotalBalance()
                                    SaldoCtaTotal2 = MakeDsTotal2Balance()

                                    Call MakeDsTotalizarAcumular(SaldoCtaTotal1, SaldoCtaTotal2)

                                    '---------------------------
                                    'CERRAR ARCHIVO - LINEA
                                    '---------------------------
                                    MakeDsCerrar()

                                Else
                                    'INICIAR VARIABLES - CUENTA Y FILE
                                    Total1 = 0
                                    Total2 = 0
                                    SaldoCtaTotal1 = 0
                                    SaldoCtaTotal2 = 0

                                End If

                                If Bandera2 Then
                                    ' Closing an accumulated group calls MakeDsTotalAcumular and
                                    ' MakeDsTotal2Acumular twice each, filling the row totals and
                                    ' the balance totals before MakeDsCerrarAcumular and
                                    ' MakeDsTotalizarAcumular run.
                                    Total1 = MakeDsTotalAcumular()
                                    Total2 = MakeDsTotal2Acumular()
                                    SaldoCtaTotal1 = MakeDsTotalAcumular()
                                    SaldoCtaTotal2 = MakeDsTotal2Acumular()
                                    MakeDsCerrarAcumular()
                                    MakeDsTotalizarAcumular(SaldoCtaTotal1, SaldoCtaTotal2)
                                End If

                                Titulo = 1

                            Case "E"
                                ' An "E" line prints a separator row with "." as its text, zero
                                ' amounts and no account code.
                                CuentaDescripcion = "."

                                Total1 = 0
                                Total2 = 0
                                SaldoCtaTotal1 = 0
                                SaldoCtaTotal2 = 0

                                CodigoCuenta = ""

                                Titulo = 0

                            Case "F"
                                ' An "F" line prints its formula or #RESULTADO result and also
                                ' passes it to MakeDsTotalizarBalance.
                                MakeDsTotalizarBalance(_SaldoCta2, _SaldoCta4)
                                CuentaDescripcion = DesDetAdecuacion
                                Total1 = _SaldoCta2
                                Total2 = _SaldoCta4
                                Titulo = 0
                            Case "+"
                                CuentaDescripcion = DesDetAdecuacion
                                Total1 = _SaldoCta2
                                Total2 = _SaldoCta4
                                CodigoCuenta = ""
                                Titulo = 0

                                '---------------------------------------------
                                'CUENTAS A RESTAR
                            Case "-"
                                CodigoCuenta = ""
                                CuentaDescripcion = DesDetAdecuacion
                                ' The printed amounts are negated as well, so sums of 150 and 90
                                ' print as -150 and -90.
                                Total1 = _SaldoCta2 * -1
                                Total2 = _SaldoCta4 * -1
                                Titulo = 0

                        End Select

                        ' Every line, printed or not, takes the next array position, so #LINEA
                        ' positions also count "(", ")", "[" and "]" lines. Lines with an unlisted
                        ' symbol store whatever Total1 and Total2 held before.
                        acumularColumnaArray(ContColumnaArray) = Total1
                        acumularTemp(ContColumnaArrayTemp) = Total2
                        ContColumnaArray += 1
                        ContColumnaArrayTemp += 1
                        '*************************************************************************
                        'Detectar cuando hay un titulo en la primera columna si hay, o no.
                        '*************************************************************************
                        If SimDetAdecuacion.Trim <> "(" And SimDetAdecuacion.Trim <> ")" And SimDetAdecuacion.Trim <> "[" And SimDetAdecuacion.Trim <> "]" Then
                            'LINEA DE IMPRIME
                            'INSERTA EN LA TABLA Y LAS CUENTAS

                            dr = _dataSet.Tables("Detalle").NewRow()
                            '--------------------------                        
                            If Not Bandera1 And Not Bandera2 Then
                                ' A row is either plain or a total. Plain rows use Campo1, Campo3,
                                ' Numero1 and Numero2, total rows use Campo2, Campo4 and Numero3
                                ' to Numero6, and the current column always gets Total1.
                                dr.Item("Campo1") = CuentaDescripcion
                                dr.Item("Campo5") = CuentaDescripcion
                                dr.Item("Campo3") = CodigoCuenta
                                dr.Item("Numero1") = Total1
                                dr.Item(descripcionColumnaDataSet) = Total1
                                dr.Item("Numero2") = Total2
                            End If
                            '--------------------------
                            'IMPRIME LOS TOTALES
                            If Bandera1 Then
                                dr.Item("Campo5") = CuentaDescripcion
                                dr.Item("Campo2") = CuentaDescripcion
                                dr.Item("Campo4") = CodigoCuenta
                                dr.Item("Numero3") = Total1
                                dr.Item(descripcionColumnaDataSet) = Total1
                                dr.Item("Numero4") = Total2
                                dr.Item("Numero5") = SaldoCtaTotal1
                                dr.Item("Numero6") = SaldoCtaTotal2
                                ' Clearing the flag here means a ")" or "]" affects only the next
                                ' printed row.
                                Bandera1 = False
                            End If

                            If Bandera2 Then
                                dr.Item("Campo5") = CuentaDescripcion
                                dr.Item("Campo2") = CuentaDescripcion
                                dr.Item("Campo4") = CodigoCuenta
                                dr.Item("Numero3") = Total1
                                dr.Item(descripcionColumnaDataSet) = Total1
                                dr.Item("Numero4") = Total2
                                dr.Item("Numero5") = SaldoCtaTotal1
                                dr.Item("Numero6") = SaldoCtaTotal2
                                Bandera2 = False
                            End If
                            '-----------------------------------------------------
                            'TOTAL DE LA COLUMNA CON FILA DE ADECUACION
                            '-----------------------------------------------------
                            If Numero = "1" Or Numero = "2" Then
                                ' Numero holds the last sub-line's account, or one left from an
                                ' earlier line when this line had none; accounts "1" and "2" mark
                                ' the row with Numero9 = 1.
                                dr.Item("Numero9") = 1
                            End If
                            '-----------------------------------------------------
                            dr.Item("Numero10") = Titulo

                            '----------------------------------
                            'CONTROLAR SI SE AGREGAR COLUMNAS
                            '----------------------------------
                            If x1 = 11 Then
                                ' Only the first column adds rows. The value recorded for row
                                ' ContadorlineaCuenta is 0 for "T" lines and Total1 otherwise.
                                _dataSet.Tables("Detalle").Rows.Add(dr)
                                MakeDsAcumularColumna()
                                If SimDetAdecuacion.Trim = "T" Then
                                    MakeDsAcumularColumnaTotalizar(0, 0, ContadorlineaCuenta)
                                Else
                                    MakeDsAcumularColumnaTotalizar(Total1, Total1, ContadorlineaCuenta)
                                End If
                                ContadorlineaCuenta = ContadorlineaCuenta + 1
                            Else
                                ' Later columns copy only their own column value onto the existing
                                ' row with the same index. Each column must therefore print its
                                ' lines in the same order as the first and no more of them;
                                ' otherwise values land on the wrong row or the index runs past
                                ' the table.
                                _dataSet.Tables("Detalle").Rows.Item(ContadorlineaCuenta).Item(descripcionColumnaDataSet) = dr.Item(descripcionColumnaDataSet)
                                If SimDetAdecuacion.Trim = "T" Then
                                    MakeDsAcumularColumnaTotalizar(0, 0, ContadorlineaCuenta)
                                Else
                                    MakeDsAcumularColumnaTotalizar(Total1, Total1, ContadorlineaCuenta)
                                End If
                                ContadorlineaCuenta = ContadorlineaCuenta + 1
                            End If
                        End If
                    End While
                    _reader.Close()
                Else
                    ' The totals slot writes only when FilaAdecuacion is above 1 and
                    ' ConColumnaDeTotales is set; otherwise the last slot leaves the table as it
                    ' is.
                    Dim TotalColumna As Decimal = 0

                    'IMPRIMIR ADECUACION
                    'SI EXISTE ENTONCES TOTALIZAR LA FILA AFECTADA
                    If FilaAdecuacion > 1 And ConColumnaDeTotales Then
                        'SIMBOLO TEXTO
                        descripcionColumnaDataSet = "Numero" & x1.ToString

                        'INICIO ADECUACION
                        Dim ColumnaTotalizadaStr As String
                        ' The same index addresses AcumularColumna and Detalle, so each
                        ' AcumularColumna row is taken to match the Detalle row at that position.
                        ' Its value in column 1 is copied into this totals column.
                        For ContadorlineaCuenta = 0 To AcumularColumna.Rows.Count - 1

                            'GUARDAR HASTA EL ULTIMO CONTADOR
                            If EsVariacion And pasada = 2 Then
                                ' In pass 2 the column after this totals column, which pass 2 no
                                ' longer walks, is refilled from the values pass 1 saved in
                                ' AcumularColumnaTemp.
                                AlmaColumna = "Numero" & Convert.ToString(x1 + 1)
                                _dataSet.Tables("Detalle").Rows.Item(ContadorlineaCuenta).Item(AlmaColumna) = AcumularColumnaTemp.Rows.Item(ContadorlineaCuenta).Item(1)
                            End If

                            ' The sum leaves out the last row, so with 5 rows, rows 0 to 3 are
                            ' added.
                            If Not ContadorlineaCuenta = AcumularColumna.Rows.Count - 1 Then
                                TotalColumna += AcumularColumna.Rows.Item(ContadorlineaCuenta).Item(1)
                            End If

                            'INSERTAR EN LA COLUMNA VERTICAL
                            _dataSet.Tables("Detalle").Rows.Item(ContadorlineaCuenta).Item(descripcionColumnaDataSet) = AcumularColumna.Rows.Item(ContadorlineaCuenta).Item(1)
                            ' Pass 1 saves each value through the Temp helpers so that pass 2 can
                            ' restore it.
                            If EsVariacion And pasada = 1 Then
                                MakeDsAcumularColumnaTemp()
                                MakeDsAcumularColumnaTotalizarTemp(AcumularColumna.Rows.Item(ContadorlineaCuenta).Item(1), AcumularColumna.Rows.Item(ContadorlineaCuenta).Item(1), ContadorlineaCuenta)
                            End If
                        Next

                        ' The sum is written into the second-to-last row of this column and
                        ' replaces the value copied there; with 5 rows it goes to row 3.
                        ColumnaTotalizadaStr = "Numero" & Convert.ToString(x1)

                        ' The first totals column's sum and name are kept so a later pass can
                        ' write the sum back after Detalle was cleared. With three headings, pass
                        ' 1 totals into Numero13 and pass 2 into Numero12. Pass 2 then restores
                        ' Numero13's values and puts the kept sum back into row Count - 2.
                        If contador = 0 Then
                            column(1) = TotalColumna
                            column(2) = "Numero" & Convert.ToString(x1)
                            contador = 1
                        Else

                            'POSIBLE SOLUCION 
                            _dataSet.Tables("Detalle").Rows.Item(AcumularColumna.Rows.Count - 2).Item(column(2)) = column(1)
                        End If

                        'ACTUALIZAR LA SUMA DE LAS COLUMNAS SI LAS HAY.
                        _dataSet.Tables("Detalle").Rows.Item(AcumularColumna.Rows.Count - 2).Item(ColumnaTotalizadaStr) = TotalColumna

                    End If

                End If
            Next
        Next

        ' _saldoConnection is closed only when its Database name is not empty. This runs inside
        ' the Try, so it is skipped when an exception escapes earlier.
        If (Not _saldoConnection.Database = "") Then
            _connectionManager.Cerrar(_saldoConnection)
            _saldoConnection.Close()
        End If

        Finally
        '***************************************
        'CERRAR CONEXIONES
        '***************************************
        _connection.Close()
        ' Part of the Finally block, so both connections opened at the start are closed and passed
        ' to Cerrar even when an exception escapes.
        _detailConnection.Close()

        '***************************************
        'CERRAR PROCEDIMIENTOS
        '***************************************
        _connectionManager.Cerrar(_connection)
        _connectionManager.Cerrar(_detailConnection)
        End Try
        '************************************************
        'RETORNAR FLUJO DE EFECTIVO VARIACION
        '************************************************
        Return _dataSet
    End Function


#End Region


End Class
