' Converts a movement amount into a report's currency, and builds the dataset for a rubricated VAT
' book. InfLibroRubricado loads a dataset from an XML file, fills its Cabecera table with one
' company's taxpayer data read over SQL, then adds one numbered Detalle row per page. It uses the
' class fields _dataSet, _connection, cmd, _reader and sql, so each call replaces the dataset left
' by an earlier report. CalculoMoneda keeps no state.
Option Explicit On
Imports System.Data.SqlClient

Partial Public Class Informes

#Region "Declaraciones"


#End Region

#Region "Variables de los Paramtros"

#End Region

#Region "Manejo de Moneda"

    ''' <summary>
    ''' The loop runs once so that each matching case can jump straight to the rounding with Exit
    ''' For. The report currency selects the block and the movement currency selects the formula.
    ''' When both are the same currency, the amount is kept. Example: a report in the main currency
    ''' and a movement of 10 in the second currency, with Cotizacion1 1 and Cotizacion2 7000, gives
    ''' 10 * 7000 / 1 = 70000. Math.Round rounds midpoints to even, so 2.345 with Redondear 2 gives
    ''' 2.34.
    ''' </summary>
    Private Function CalculoMoneda(ByVal Moneda_del_Informe As Integer, ByVal Cotizacion1 As Decimal, ByVal Cotizacion2 As Decimal, ByVal Importe_Del_Movimiento As Decimal, ByVal Moneda_Del_Movimiento As Integer, ByVal Redondear As Short, ByVal Moneda_Principal As Integer, ByVal Moneda_Secundaria As Decimal) As Decimal
        Dim mImporteMovimiento As Decimal
        For i As Integer = 0 To 0
            'Paraguay

            'EXTRANGERA(DOLAR) A PARAGUAYA
            If Moneda_del_Informe = Moneda_Principal Then
                If Moneda_Del_Movimiento = Moneda_Principal Then
                    mImporteMovimiento = Importe_Del_Movimiento
                    Exit For
                ElseIf Moneda_Del_Movimiento = Moneda_Secundaria Then
                    mImporteMovimiento = Importe_Del_Movimiento * Cotizacion2 / Cotizacion1
                    Exit For
                ElseIf Moneda_Del_Movimiento <> Moneda_Principal And Moneda_Del_Movimiento <> Moneda_Secundaria Then
                    ' A movement in any third currency is divided by Cotizacion1 alone.
                    mImporteMovimiento = Importe_Del_Movimiento / Cotizacion1
                    Exit For
                End If
            End If

            'PARAGUAYA A EXTRANGERA(DOLAR)
            If Moneda_del_Informe = Moneda_Secundaria Then
                If Moneda_Del_Movimiento = Moneda_Principal Then
                    mImporteMovimiento = Importe_Del_Movimiento * Cotizacion1 / Cotizacion2
                    Exit For
                ElseIf Moneda_Del_Movimiento = Moneda_Secundaria Then
                    mImporteMovimiento = Importe_Del_Movimiento
                    Exit For
                ElseIf Moneda_Del_Movimiento <> Moneda_Principal And Moneda_Del_Movimiento <> Moneda_Secundaria Then
                    mImporteMovimiento = Importe_Del_Movimiento / Cotizacion2
                End If
            End If

            'Uruguay
            If Moneda_del_Informe <> Moneda_Principal And Moneda_del_Informe <> Moneda_Secundaria Then

                ' When the report uses neither currency, each amount is multiplied by the rate of
                ' its own currency, so 10 in the main currency with Cotizacion1 40 becomes 400.
                If Moneda_Del_Movimiento = Moneda_Principal Then
                    mImporteMovimiento = Importe_Del_Movimiento * Cotizacion1
                    Exit For
                ElseIf Moneda_Del_Movimiento = Moneda_Secundaria Then
                    mImporteMovimiento = Importe_Del_Movimiento * Cotizacion2
                    Exit For

                ElseIf Moneda_Del_Movimiento <> Moneda_Principal And Moneda_Del_Movimiento <> Moneda_Secundaria Then
                    mImporteMovimiento = Importe_Del_Movimiento
                    Exit For
                End If
            End If
        Next
        '===========================================================================================
        Return Math.Round(mImporteMovimiento, Redondear)
    End Function

#End Region

#Region "LIBRO IVA RUBRICADO"
    ''' <summary>
    ''' Direccion must name an XML file that defines Cabecera and Detalle tables with the columns
    ''' used below. The class field itself is returned, so the next report call disposes it.
    ''' </summary>
    Public Function InfLibroRubricado(Direccion As String,
                            EmpCodigo As Int64,
                            EmpDescripcion As String,
                            SucCodigo As Int64,
                            SucDescripcion As String,
                            NumeroInicio As Int64,
                            Paginas As Int64,
                            Titulo_de_Informe As String,
                            Tamano_Titulo As String) As DataSet

        ' Recreating the dataset keeps rows from a previous report out of this one.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)
        Try
            Dim obj As BD.ABD = New BD.ABD
            _connection = obj.Abrir
            ' The company code is concatenated into the query. Each matching empresa/conparametro
            ' pair adds one Cabecera row, and isnull with RTRIM turns null fields into trimmed
            ' empty strings.
            sql = " SELECT 							                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,	         RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	 RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	 RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, 	 RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	     RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		     RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		         RTRIM(isnull(c.fin,		         ''))       AS FIN   			     FROM empresa e, conparametro c                      			         WHERE e.codempresa =  c.codempresa               				         AND e.codempresa = " & EmpCodigo & "						            "
            Try
                cmd = New SqlCommand(sql, _connection)
                _reader = cmd.ExecuteReader
                ' Read errors are passed on to the caller after the connection is closed.
                Try
                    While _reader.Read
                        Dim row As DataRow
                        row = _dataSet.Tables("Cabecera").NewRow
                        row.Item("Campo1") = _reader("NOMCONTRIBUYENTE")
                        row.Item("Campo2") = _reader("RUCCONTRIBUYENTE")
                        row.Item("Campo3") = Titulo_de_Informe

                        ' Val returns 0 for an empty or non-numeric size, so the title size falls
                        ' back to 14, while "16pt" would give 16.
                        If Val(Tamano_Titulo) = 0 Then
                            Tamano_Titulo = 14
                        End If

                        row.Item("Numero15") = Val(Tamano_Titulo)
                        _dataSet.Tables("Cabecera").Rows.Add(row)
                    End While
                    _reader.Close()
                Catch
                    Throw
                End Try
            Catch
                ' On any failure the connection is closed before rethrowing, so no Detalle rows
                ' are added.
                _connection.Close()
                obj.Cerrar(_connection)
                Throw
            End Try
            _connection.Close()
            obj.Cerrar(_connection)


            Dim Aux As Int64
            Aux = 1

            ' Numbers pages upward from NumeroInicio, so a start of 101 with 3 pages gives 101,
            ' 102 and 103. A zero or negative Paginas adds no rows.
            While Aux <= Paginas
                Dim row As DataRow
                row = _dataSet.Tables("Detalle").NewRow
                row.Item("Campo1") = NumeroInicio
                row.Item("Campo2") = "Nº : "
                _dataSet.Tables("Detalle").Rows.Add(row)

                Aux += 1
                NumeroInicio += 1
            End While

        Catch
            Throw
        End Try

        Return _dataSet

    End Function

#End Region

End Class
