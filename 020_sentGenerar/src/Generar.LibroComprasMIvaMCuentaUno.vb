Imports System.Data.OleDb
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports BD
Imports Funcion.Funcion

Partial Public Class Generar

    Function GenerarAsientosLibroComprasMIvaMCuentaUno(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal Codigo_Centro_De_Costos As Long, ByVal candecimal As Integer, ByVal condiciones As String) As String()
        Dim sql2 As String
        Dim CodAsiento, CodTotalDetAsientos, codcomprobanteDet As Long
        Dim numfila As Integer
        Dim ImporteD, ImporteH As String
        Dim cnn2, cnn3 As SqlClient.SqlConnection
        Dim cmd2 As SqlClient.SqlCommand
        Dim vectorAsiento(3) As String

        Dim sqlBusqueda As String = ""

        Dim sqlBusqueda2 As String = ""

        Dim gg As Boolean

        Dim Nuevocod As Long

        Dim PrimerRegistro As Long

        Dim Cotizacion1 As String
        Dim Cotizacion2 As String


        Dim abd As New ABD
        Dim abd2 As New ABD

        cnn2 = New SqlClient.SqlConnection
        cnn3 = New SqlClient.SqlConnection

        cnn2 = abd.Abrir
        cnn3 = abd2.Abrir

        sqlBusqueda = ""

        sqlBusqueda = "DECLARE @CODEMPRESA NUMERIC(18) " & vbCrLf &
                      "SET @CODEMPRESA =" & EmpCodigo & " " & vbCrLf &
                      "SELECT C.CODCONCOMPRA AS CODCONCOMPRA, C.NUMCOMPRA AS NUMCOMPRA, C.CODCOMPROBANTE AS CODCOMPROBANTE, " & vbCrLf &
                      "C.CODMONEDA AS CODMONEDA, C.CODSUCURSAL AS CODSUCURSAL, C.CODCENTRO AS CODCENTRO, " & vbCrLf &
                      "CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS FECHACOMPROBANTE, " & vbCrLf &
                      "C.COTIZACION1 AS COTIZACION1, " & vbCrLf &
                      "C.COTIZACION2 AS COTIZACION2, " & vbCrLf &
                      "CD.CODPLANCUENTA AS CODPLANCUENTA, " & vbCrLf &
                      "ISNULL(CD.IMPORTEEXENTO,0) + ISNULL(CD.IMPORTENETOGRAVADO,0) AS IMPORTE , " & vbCrLf &
                      "ISNULL(CD.TIPOMOVIMIENTO,0) AS TIPOMOVIMIENTO, " & vbCrLf &
                      "SUBSTRING(ISNULL(RTRIM(CD.COMENTARIO),''),1,80) AS COMENTARIO, " & vbCrLf &
                      "0 AS ORDEN " & vbCrLf &
                      "FROM CONCOMPRAS C WITH (NOLOCK) " & vbCrLf &
                      "INNER JOIN CONCOMPRASDETALLE CD WITH (NOLOCK) ON C.CODCONCOMPRA = CD.CODCONCOMPRA " & vbCrLf &
                      "WHERE C.CODEMPRESA = @CODEMPRESA " & vbCrLf &
                      "AND C.ACCION <> 1  " & vbCrLf &
                      "AND C.CODASIENTO IS NULL AND C.CODIVA IS NULL  " & vbCrLf &
                      "AND exists (SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE WITH (NOLOCK) where CODCONCOMPRA = C.CODCONCOMPRA) " & condiciones & " " & vbCrLf &
                      "UNION ALL " & vbCrLf &
                      "SELECT C.CODCONCOMPRA AS CODCONCOMPRA, C.NUMCOMPRA  AS NUMCOMPRA, C.CODCOMPROBANTE AS CODCOMPROBANTE, " & vbCrLf &
                      "C.CODMONEDA AS CODMONEDA, C.CODSUCURSAL AS CODSUCURSAL, C.CODCENTRO AS CODCENTRO, " & vbCrLf &
                      "CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS FECHACOMPROBANTE, " & vbCrLf &
                      "C.COTIZACION1 AS COTIZACION1, " & vbCrLf &
                      "C.COTIZACION2 AS COTIZACION2, " & vbCrLf &
                      "ISNULL(I.CUENTAHABER,0) AS CODPLANCUENTA, " & vbCrLf &
                      "ISNULL(M.IMPUESTO,0) + 0 AS IMPORTE, " & vbCrLf &
                      "0 AS TIPOMOVIMIENTO, " & vbCrLf &
                      "SUBSTRING(ISNULL((SELECT MAX(CDT.COMENTARIO) AS COMENTARIO FROM CONCOMPRASDETALLE CDT WITH (NOLOCK) WHERE CDT.CODCONCOMPRA = C.CODCONCOMPRA /* GROUP BY CODASIENTO */),''),1,80) AS COMENTARIO, " & vbCrLf &
                      "1 AS ORDEN " & vbCrLf &
                      "FROM CONCOMPRAS C WITH (NOLOCK) " & vbCrLf &
                      "INNER JOIN MAGICIVA M WITH (NOLOCK) ON C.CODCONCOMPRA = M.CODCONCOMPRA " & vbCrLf &
                      "INNER JOIN IVA I WITH (NOLOCK) ON I.CODIVA = M.CODIVA " & vbCrLf &
                      "WHERE C.CODEMPRESA = @CODEMPRESA " & vbCrLf &
                      "AND C.ACCION <> 1  " & vbCrLf &
                      "AND C.CODASIENTO IS NULL AND C.CODIVA IS NULL  " & vbCrLf &
                      "AND exists (SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE WITH (NOLOCK) where CODCONCOMPRA = C.CODCONCOMPRA) " & condiciones & " " & vbCrLf &
                      "ORDER BY C.NUMCOMPRA, C.CODCOMPROBANTE, C.CODCONCOMPRA "

        Try
            Dim cmdPpal As New SqlClient.SqlCommand(sqlBusqueda, cnn2)
            cmdPpal.CommandTimeout = 300000
            Dim drPpal As SqlClient.SqlDataReader

            Dim codconcompraDet As Long

            Dim numcomdet As String = ""

            Dim TotalDecimal As String

            drPpal = cmdPpal.ExecuteReader
            With drPpal
                Try

                    Dim primera As Boolean

                    primera = True

                    Do While .Read()


                        If numcomdet.Trim <> CStr(.Item("NUMCOMPRA")).Trim _
                        Or codcomprobanteDet <> .Item("CODCOMPROBANTE") _
                        Or codconcompraDet <> .Item("CODCONCOMPRA") _
                        Then


                            numcomdet = CStr(.Item("NUMCOMPRA")).Trim

                            codconcompraDet = .Item("CODCONCOMPRA")

                            codcomprobanteDet = .Item("CODCOMPROBANTE")

                            Cotizacion1 = .Item("COTIZACION1")
                            Cotizacion2 = .Item("COTIZACION2")

                            Cotizacion1 = Cotizacion1.Replace(".", "")
                            Cotizacion1 = Cotizacion1.Replace(",", ".")

                            Cotizacion2 = Cotizacion2.Replace(".", "")
                            Cotizacion2 = Cotizacion2.Replace(",", ".")

                            If primera = False Then
                                ':::::::::::::::::::::::::::::::::::::::::::::::::::::

                                If Actualizar(sqlBusqueda) = False Then

                                    vectorAsiento(1) = -1
                                    vectorAsiento(2) = -1

                                    Return vectorAsiento

                                End If

                                sqlBusqueda2 = ""

                                sqlBusqueda2 = " SELECT isnull(SUM(IMPORTED),0) AS SUMIMPORTED, isnull(SUM(IMPORTEH),0) AS SUMIMPORTEH, COUNT(CODASIENTO) AS LINEAS " & vbCrLf &
                                               " FROM DETASIENTO WITH (NOLOCK) WHERE CODASIENTO =  '" & CodTotalDetAsientos & "' HAVING SUM(IMPORTED) <> SUM(IMPORTEH) "

                                cmd2 = New SqlClient.SqlCommand(sqlBusqueda2, cnn3)
                                cmd2.CommandTimeout = 300000
                                dr = cmd2.ExecuteReader


                                Dim SumImporteD, SumImporteH, DifLibroMayor, ParteDif As Decimal
                                SumImporteD = 0
                                SumImporteH = 0
                                DifLibroMayor = 0
                                ParteDif = 0
                                Dim SumImporteD2 As String
                                Dim LineaUltima As Decimal
                                Dim DifLibroMayor2 As String = ""

                                Try
                                    While dr.Read
                                        SumImporteD = dr("SUMIMPORTED")
                                        SumImporteH = dr("SUMIMPORTEH")

                                        LineaUltima = dr("LINEAS")

                                    End While
                                Catch ex As Exception
                                    MsgBox(ex.ToString)
                                Finally
                                    dr.Close()
                                End Try

                                If SumImporteD > 0 Or SumImporteH > 0 Then
                                    DifLibroMayor = SumImporteH - SumImporteD
                                    ParteDif = Math.Abs(SumImporteH - SumImporteD)

                                    DifLibroMayor2 = ParteDif
                                    DifLibroMayor2 = DifLibroMayor2.Replace(".", "")
                                    DifLibroMayor2 = DifLibroMayor2.Replace(",", ".")


                                    If DifLibroMayor > 0 Then
                                        sqlBusqueda2 = ""
                                        sqlBusqueda2 = " update DETASIENTO set IMPORTEH = IMPORTEH - " & DifLibroMayor2 & "  " & vbCrLf &
                                                       " WHERE CODASIENTO =  '" & CodTotalDetAsientos & "' and CODDETASIENTO = " & LineaUltima & " "
                                        cmd2.CommandText = sqlBusqueda2
                                        cmd2.CommandTimeout = 300000
                                        cmd2.ExecuteNonQuery()

                                    Else
                                        sqlBusqueda2 = ""
                                        sqlBusqueda2 = " update DETASIENTO set IMPORTEH = IMPORTEH + " & DifLibroMayor2 & "  " & vbCrLf &
                                                       " WHERE CODASIENTO =  '" & CodTotalDetAsientos & "' and CODDETASIENTO = " & LineaUltima & " "
                                        cmd2.CommandText = sqlBusqueda2
                                        cmd2.CommandTimeout = 300000
                                        cmd2.ExecuteNonQuery()


                                    End If


                                End If
                            End If

                            CodTotalDetAsientos = sentFuncion.Maximo("CODASIENTO", "ASIENTOS WITH (NOLOCK)") + 1

                            If primera = True Then

                                PrimerRegistro = CodTotalDetAsientos
                                primera = False

                            End If

                            sqlBusqueda = ""

                            numfila = 0

                            'INSERTA O ACTUALIZA LA CABECERA
                            '::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::

                            sqlBusqueda = " DECLARE @INICIO CHAR(30), @FIN CHAR(20), @EMP NUMERIC(9), @NUEVO AS NUMERIC(9)  " & vbCrLf &
                                           " SET @EMP    = " & EmpCodigo & " " & vbCrLf &
                                           " SET @INICIO = (SELECT PA.INICIO FROM CONPARAMETRO PA WHERE CODEMPRESA = @EMP)   " & vbCrLf &
                                           " SET @FIN    = (SELECT PA.FIN FROM CONPARAMETRO PA WHERE CODEMPRESA = @EMP)  " & vbTab & "  " & vbCrLf &
                                           " SET @NUEVO  = (SELECT ISNULL(MAX(NUMASIENTO),0) AS MAXIMO FROM ASIENTOS WITH (NOLOCK) " & vbCrLf &
                                           "WHERE CODEMPRESA = @EMP AND FECHAASIENTO BETWEEN @INICIO AND @FIN) " & vbCrLf

                            sqlBusqueda = sqlBusqueda & " INSERT INTO ASIENTOS(CODASIENTO, CODMONEDA, CODUSUARIO, CODCENTRO, " & vbCrLf &
                                              "CODSUCURSAL, NUMASIENTO, CODEMPRESA, FECHAASIENTO, COTIZACION1, COTIZACION2, " & vbCrLf &
                                              "MARCACIERRE, GENERADO, HISTORICO, FECGRA, ELIMINADO) " & vbCrLf &
                                              "VALUES ('" & CodTotalDetAsientos & "', " & .Item("CODMONEDA") & ", " & UsuCodigo & ", " & vbCrLf &
                                              "" & .Item("CODCENTRO") & ", " & .Item("CODSUCURSAL") & ", @NUEVO + 1, " & vbCrLf &
                                              "" & EmpCodigo & ", '" & .Item("FECHACOMPROBANTE") & "', " & Cotizacion1 & "," & Cotizacion2 & ",0,1,0,GETDATE(),0)" & vbCrLf

                            sqlBusqueda = sqlBusqueda & "UPDATE CONCOMPRAS SET CODASIENTO = " & CodTotalDetAsientos & " WHERE CODCONCOMPRA =" & .Item("CODCONCOMPRA") & " " & vbCrLf


                        End If


                        numfila = numfila + 1


                        TotalDecimal = CStr(.Item("IMPORTE"))
                        TotalDecimal = TotalDecimal.Replace(".", "")
                        TotalDecimal = TotalDecimal.Replace(",", ".")

                        If .Item("TIPOMOVIMIENTO") = 0 Then
                            ImporteD = TotalDecimal
                            ImporteH = CStr(0)
                        ElseIf .Item("TIPOMOVIMIENTO") = 1 Then
                            ImporteH = TotalDecimal
                            ImporteD = CStr(0)
                        End If

                        sqlBusqueda = sqlBusqueda & "INSERT INTO DETASIENTO(CODDETASIENTO,CODASIENTO,CODPLANCUENTA,COMENTARIO,IMPORTED,IMPORTEH,ELIMINADO) " & vbCrLf &
                                         "VALUES(" & numfila & "," & CodTotalDetAsientos & "," & .Item("CODPLANCUENTA") & ",'" &
                                         .Item("COMENTARIO").ToString().Replace("'", "''") & "'," & vbCrLf &
                                         "" & ImporteD & "," & ImporteH & ",0) "

                    Loop

                    'ESTO NO DEBERIA SUCEDER...

                    If sqlBusqueda <> "" Then

                        If Actualizar(sqlBusqueda) = False Then

                            vectorAsiento(1) = -1
                            vectorAsiento(2) = -1

                            Return vectorAsiento

                        End If

                        sqlBusqueda2 = ""

                        sqlBusqueda2 = " SELECT isnull(SUM(IMPORTED),0) AS SUMIMPORTED, isnull(SUM(IMPORTEH),0) AS SUMIMPORTEH, COUNT(CODASIENTO) AS LINEAS " & vbCrLf &
                                       " FROM DETASIENTO WITH (NOLOCK) WHERE CODASIENTO =  '" & CodTotalDetAsientos & "' HAVING SUM(IMPORTED) <> SUM(IMPORTEH) "

                        cmd2 = New SqlClient.SqlCommand(sqlBusqueda2, cnn3)
                        cmd2.CommandTimeout = 300000
                        dr = cmd2.ExecuteReader


                        Dim SumImporteD, SumImporteH, DifLibroMayor, ParteDif As Decimal
                        SumImporteD = 0
                        SumImporteH = 0
                        DifLibroMayor = 0
                        ParteDif = 0
                        Dim SumImporteD2 As String
                        Dim LineaUltima As Decimal
                        Dim DifLibroMayor2 As String = ""

                        Try
                            While dr.Read
                                SumImporteD = dr("SUMIMPORTED")
                                SumImporteH = dr("SUMIMPORTEH")

                                LineaUltima = dr("LINEAS")

                            End While
                        Catch ex As Exception
                            MsgBox(ex.ToString)
                        Finally
                            dr.Close()
                        End Try

                        If SumImporteD > 0 Or SumImporteH > 0 Then
                            DifLibroMayor = SumImporteH - SumImporteD
                            ParteDif = Math.Abs(SumImporteH - SumImporteD)

                            DifLibroMayor2 = ParteDif
                            DifLibroMayor2 = DifLibroMayor2.Replace(".", "")
                            DifLibroMayor2 = DifLibroMayor2.Replace(",", ".")


                            If DifLibroMayor > 0 Then
                                sqlBusqueda2 = ""
                                sqlBusqueda2 = " update DETASIENTO set IMPORTEH = IMPORTEH - " & DifLibroMayor2 & "  " & vbCrLf &
                                               " WHERE CODASIENTO =  '" & CodTotalDetAsientos & "' and CODDETASIENTO = " & LineaUltima & " "

                                cmd2.CommandText = sqlBusqueda2
                                cmd2.CommandTimeout = 300000
                                cmd2.ExecuteNonQuery()

                            Else
                                sqlBusqueda2 = ""
                                sqlBusqueda2 = " update DETASIENTO set IMPORTEH = IMPORTEH + " & DifLibroMayor2 & "  " & vbCrLf &
                                               " WHERE CODASIENTO =  '" & CodTotalDetAsientos & "' and CODDETASIENTO = " & LineaUltima & " "
                                cmd2.CommandText = sqlBusqueda2
                                cmd2.CommandTimeout = 300000
                                cmd2.ExecuteNonQuery()

                            End If

                        End If
                    End If

                    Nuevocod = CodTotalDetAsientos
                    vectorAsiento(1) = PrimerRegistro
                    vectorAsiento(2) = Nuevocod

                Catch ex As Exception
                    MsgBox(ex.ToString)
                    vectorAsiento(1) = -1
                    vectorAsiento(2) = -1

                    Return vectorAsiento

                Finally
                    drPpal.Close()
                    cnn2.Close()
                End Try
            End With
        Finally
            cnn2.Close()
            cnn3.Close()
        End Try

        Return vectorAsiento

    End Function
    Function InsertarAsientos(ByVal sql As String) As Boolean
        Dim abd As New ABD
        Dim cnnAsientos As New SqlConnection
        cnnAsientos = abd.Abrir

        Dim tran As SqlTransaction = cnnAsientos.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarAsientos")

        cmd.Connection = cnnAsientos
        cmd.Transaction = tran

        Try

            cmd.CommandTimeout = 300

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            tran.Commit()
            Return True

        Catch ex As Exception
            Try
                tran.Rollback("InsertarAsientos")
            Catch sqlException As SqlException
                ' For one reason or another, the rollback failed.
                If Not tran.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' For some reason, a problem occured during the 
            ' transaction, but the rollback succeeded; therefore, 
            ' the database is in a consistent state and you may 
            ' not want to let the exception propagate.
            Return False
        Finally
            ' Busy systems should close connections as quickly as possible.
            cnnAsientos.Close()
            ' Enable the connection to be re-used before
            ' our last reference is garbage collected.
            abd.Cerrar(cnnAsientos)
        End Try
    End Function
    Public Function Actualizar(ByVal sqlGeneral As String) As Boolean
        Dim abd As New ABD
        Dim cnn As New SqlConnection
        Dim cmd As New SqlCommand
        cnn = abd.Abrir
        Dim tran As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "Actualizar")
        cmd.Connection = cnn
        cmd.Transaction = tran
        Try
            ' Ingreso de Primera Parte de Asiento          
            cmd.CommandText = sqlGeneral
            cmd.CommandTimeout = 999999999
            cmd.ExecuteNonQuery()
            tran.Commit()
            Return True
        Catch ex As Exception
            ' Esto no se usar en esta altura de las cosas, en el caso de error avisar
            MsgBox(ex.ToString)
            Try
                tran.Rollback("Actualizar")
            Catch sqlException As SqlException
                ' For one reason or another, the rollback failed.
                If Not tran.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' For some reason, a problem occured during the 
            ' transaction, but the rollback succeeded; therefore, 
            ' the database is in a consistent state and you may 
            ' not want to let the exception propagate.
            Return False
        Finally
            ' Busy systems should close connections as quickly as possible.
            cnn.Close()
            ' Enable the connection to be re-used before
            ' our last reference is garbage collected.
            abd.Cerrar(cnn)
        End Try
    End Function


End Class
