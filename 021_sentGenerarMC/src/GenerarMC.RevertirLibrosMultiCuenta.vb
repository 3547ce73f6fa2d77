' Reverses accounting entries linked to sales and purchase ledger rows that have no CODIVA,
' CUENTAD or CUENTAH. Each function copies entry headers into ASIENTOSELI and lines into
' DETASIENTOELI, then deletes the lines and headers and clears the ledger's CODASIENTO. Each
' function opens its own connection through BD.ABD, reads the fiscal year bounds from
' CONPARAMETRO, builds the same optional date, number and voucher filters, and runs all statements
' in one named transaction that is committed at the end or rolled back on error. Both share the
' class fields cnn, sql and dr.
Imports BD
Imports Funcion
Imports System.Data.SqlClient
Partial Public Class GenerarMC

    ''' <summary>
    ''' Reverses entries linked to sales ledger rows that have CODASIENTO set and no CODIVA, CUENTAD
    ''' or CUENTAH. Rows are limited to the fiscal year and to any filter whose two ends are both
    ''' given. Returns the NUMASIENTO values from index 1. On error it shows the message, rolls back
    ''' and passes the error on.
    ''' </summary>
    Public Function RevertirLibroVentaMIVAMULTICUENTA(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, _
                                 ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String, ByVal Desde_N As Long, ByVal Hasta_N As Long, _
                                 ByVal Desde_C As String, ByVal Hasta_C As String) As String()
        ' The connection goes into the class field cnn, and the command is bound to the
        ' transaction, so every statement below runs inside it. Catch passes the same transaction
        ' name to Rollback.
        Dim abd As New BD.ABD
        cnn = abd.Abrir
        Dim command As SqlCommand = cnn.CreateCommand()
        Dim transaction As SqlTransaction
        Dim i As Long = 1
        transaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ReversionAsientosVentas")
        command.Connection = cnn
        command.Transaction = transaction

        Dim inicioEjercicio, finEjercicio As String
        ' Style 103 returns the fiscal year bounds as dd/mm/yyyy text. They are pasted as literals
        ' into each query, so CAST AS DATETIME reads them under the session's date format.
        inicioEjercicio = sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),INICIO,103)",
                                                       "CONPARAMETRO",
                                                       "CODEMPRESA",
                                                       EmpCodigo,
                                                       EmpCodigo)
        finEjercicio = sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),FIN,103)",
                                                  "CONPARAMETRO",
                                                  "CODEMPRESA",
                                                  EmpCodigo,
                                                  EmpCodigo)

        Try

            sql = " select  A.CODASIENTO, CV.CODCONVENTAS, CV.NUMVENTA, CV.NUMCOMPROBANTE," & _
                    "A.CODSUCURSAL, A.CODCENTRO, A.CODMONEDA, " & _
                    " A.CODUSUARIO,A.NUMASIENTO,  A.CODEMPRESA, A.FECHAASIENTO,  A.MARCACIERRE, " & _
                    "A.GENERADO, A.HISTORICO, A.COTIZACION1, A.COTIZACION2, A.ELIMINADO  " & _
                    "from conventas CV, ASIENTOS A  where CV.CODEMPRESA = " & EmpCodigo & "  " & _
                    "AND CV.CODASIENTO = A.CODASIENTO  AND CV.CODASIENTO IS NOT NULL " & _
                    " AND CV.CODIVA IS NULL  AND CV.CUENTAD IS NULL  AND CV.CUENTAH IS NULL "

            ' An optional filter applies only when both of its ends are given, so a start date
            ' with an empty end date adds no date filter at all. The date and voucher values
            ' travel as parameters. The command keeps them, so the batch below reuses them.
            If (Desde_Fecha <> "" And Hasta_Fecha <> "") Then
                sql = sql & " AND CV.FECCOMPROBANTE " & _
                            " BETWEEN (CAST(@DesdeFecha " & _
                            " AS DATETIME)) AND (CAST(@HastaFecha " & _
                            " AS DATETIME))   "
                command.Parameters.Add("@DesdeFecha", SqlDbType.VarChar).Value = Desde_Fecha
                command.Parameters.Add("@HastaFecha", SqlDbType.VarChar).Value = Hasta_Fecha
            End If

            If (Desde_N <> 0 And Hasta_N <> 0) Then
                ' NUMVENTA is cast to NUMERIC(10) so the range compares numbers and not text, and
                ' the Long bounds are written straight into the text. A zero end means no filter:
                ' Desde_N = 100 with Hasta_N = 0 leaves sale numbers unrestricted.
                sql = sql & " AND CAST(CV.NUMVENTA AS NUMERIC(10)) between " & Desde_N & " AND " & Hasta_N & "	"
            End If

            If (Desde_C <> "" And Hasta_C <> "") Then
                sql = sql & " AND CV.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
                command.Parameters.Add("@DesdeC", SqlDbType.VarChar).Value = Desde_C
                command.Parameters.Add("@HastaC", SqlDbType.VarChar).Value = Hasta_C
            End If

            ' The fiscal year range is added to every query, whatever other filters are set.
            sql = sql & " AND CV.FECCOMPROBANTE " & _
                        " BETWEEN (CAST('" & inicioEjercicio & "' " & _
                        " AS DATETIME)) AND (CAST('" & finEjercicio & "' " & _
                        " AS DATETIME)) "

            sql = sql & " ORDER BY A.CODASIENTO "
            command.CommandText = sql

            ' Rows come in CODASIENTO order and are stored from index 1. Index 0 is never written
            ' here. The join has no DISTINCT, so an entry linked from two sales rows is read
            ' twice.
            dr = command.ExecuteReader

            While dr.Read
                Me.a(i) = dr("CODASIENTO")
                Me.nroAsientosRevertidos(i) = dr("NUMASIENTO")
                i += 1
            End While
            ' The reader is closed before the batch runs, because by default a connection serves
            ' only one open reader at a time.
            dr.Close()
            Dim strWhereConVentas As String
            Dim strWhereVentas As String

            ' These fragments repeat the select's conditions. The CV form is for statements that
            ' join CONVENTAS under that alias. The unaliased form is for the UPDATE, which names
            ' the table without one.
            strWhereConVentas = ""
            strWhereVentas = ""
            If (Desde_Fecha <> "" And Hasta_Fecha <> "") Then
                strWhereConVentas = strWhereConVentas & _
                                " AND CV.FECCOMPROBANTE " & _
                                " BETWEEN (CAST(@DesdeFecha " & _
                                " AS DATETIME)) AND (CAST(@HastaFecha " & _
                                " AS DATETIME))   "

                strWhereVentas = strWhereVentas & _
                                " AND FECCOMPROBANTE " & _
                                " BETWEEN (CAST(@DesdeFecha " & _
                                " AS DATETIME)) AND (CAST(@HastaFecha " & _
                                " AS DATETIME))   "
            End If

            If (Desde_N <> 0 And Hasta_N <> 0) Then
                strWhereConVentas = strWhereConVentas & " AND CAST(CV.NUMVENTA AS NUMERIC(10)) between " & Desde_N & " AND " & Hasta_N & "	"
                strWhereVentas = strWhereVentas & " AND CAST(NUMVENTA AS NUMERIC(10)) between " & Desde_N & " AND " & Hasta_N & "	"
            End If

            If (Desde_C <> "" And Hasta_C <> "") Then
                strWhereConVentas = strWhereConVentas & _
                                    " AND CV.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
                strWhereVentas = strWhereVentas & _
                                    " AND NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
            End If

            strWhereConVentas = strWhereConVentas & " AND CV.FECCOMPROBANTE " & _
                                " BETWEEN (CAST('" & inicioEjercicio & "' " & _
                                " AS DATETIME)) AND (CAST('" & finEjercicio & "' " & _
                                " AS DATETIME)) "

            strWhereVentas = strWhereVentas & " AND FECCOMPROBANTE " & _
                                " BETWEEN (CAST('" & inicioEjercicio & "' " & _
                                " AS DATETIME)) AND (CAST('" & finEjercicio & "' " & _
                                " AS DATETIME)) "

            sql = ""
            ' The batch order matters. Headers go to ASIENTOSELI first, because the lines archive
            ' joins on it. Lines are deleted and the ledger is unlinked last, because both earlier
            ' statements find entries through CV.CODASIENTO. GROUP BY gives one archive row per
            ' entry even when several ledger rows share it; in entry order, each takes the next key
            ' after the highest one archived. ELIMINADO is written as 3.
            sql = " INSERT INTO ASIENTOSELI(CODASIENTOELI, CODASIENTO, CODSUCURSAL, CODCENTRO,  " & _
                " CODUSUARIO, CODEMPRESA, CODMONEDA, NUMASIENTO,FECHAASIENTO, COTIZACION1, COTIZACION2, " & _
                " MARCACIERRE,GENERADO, HISTORICO,FECGRA, FECELIMINADO, USUELIMINADO, ELIMINADO)  " & _
                " SELECT (SELECT ISNULL(MAX(AE.CODASIENTOELI),0)  FROM  ASIENTOSELI AE) + " & _
                " (SELECT COUNT(DISTINCT CV.CODASIENTO) FROM CONVENTAS CV WHERE CV.CODEMPRESA = @CodEmpresa AND CV.CODIVA IS NULL AND CV.CUENTAD IS NULL " & _
                " AND CV.CUENTAH IS NULL " & strWhereConVentas & " AND CV.CODASIENTO <= CA.CODASIENTO), MAX(CA.CODASIENTO) AS CODASIENTO, " & _
                "MAX(CA.CODSUCURSAL) AS CODSUCURSAL, MAX(CA.CODCENTRO) AS CODCENTRO, " & _
                " MAX(CA.CODUSUARIO) AS CODUSUARIO, MAX(CA.CODEMPRESA) AS CODEMPRESA, MAX(CA.CODMONEDA) AS CODMONEDA, " & _
                "MAX(CA.NUMASIENTO) AS NUMASIENTO, MAX(CA.FECHAASIENTO) AS FECHAASIENTO, MAX(CA.COTIZACION1) AS COTIZACION1, " & _
                "MAX(CA.COTIZACION2) AS COTIZACION1,  MAX(CA.MARCACIERRE) AS MARCACIERRE," & _
                "MAX(CA.GENERADO) AS GENERADO, MAX(CA.HISTORICO) AS HISTORICO, MAX(CA.FECGRA) AS FECRA, GETDATE(), @UsuEliminado, 3  " & _
                "from conventas CV, ASIENTOS CA  where CV.CODEMPRESA = " & EmpCodigo & "  " & _
                "AND CV.CODASIENTO = CA.CODASIENTO AND CV.CODASIENTO IS NOT NULL AND CV.CODIVA IS NULL AND CV.CUENTAD IS NULL  " & _
                " AND CV.CUENTAH IS NULL   " & strWhereConVentas & " " & _
                "GROUP BY CV.CODASIENTO, CA.CODASIENTO " & _
                " INSERT INTO DETASIENTOELI (CODDETASIENTOELI, CODASIENTOELI,  CODASIENTO, CODPLANCUENTA, IMPORTED, IMPORTEH, COMENTARIO) " & _
                " SELECT MAX(DA.CODDETASIENTO) AS CODDETASIENTO, MAX(AE.CODASIENTOELI) AS CODASIENTOELI,  MAX(DA.CODASIENTO) AS CODASIENTO, MAX(DA.CODPLANCUENTA) AS CODPLANCUENTA, " & _
                "MAX(DA.IMPORTED) AS IMPORTED, MAX(DA.IMPORTEH) AS  IMPORTEH, MAX(DA.COMENTARIO) AS COMENTARIO  " & _
                "from conventas CV, DETASIENTO DA, ASIENTOSELI AE  where CV.CODEMPRESA = " & EmpCodigo & "  " & _
                "AND CV.CODASIENTO = DA.CODASIENTO AND AE.CODASIENTO = DA.CODASIENTO " & _
                "AND CV.CODASIENTO IS NOT NULL AND CV.CODIVA IS NULL AND CV.CUENTAD IS NULL  " & _
                "AND CV.CUENTAH IS NULL   " & strWhereConVentas & " " & _
                "GROUP BY CV.CODASIENTO, DA.CODDETASIENTO" & _
                " DELETE FROM DETASIENTO WHERE CODASIENTO  IN (SELECT AE.CODASIENTO FROM ASIENTOSELI AE, " & _
                "CONVENTAS CV WHERE AE.CODASIENTO = CV.CODASIENTO " & strWhereConVentas & " ) " & _
                " UPDATE CONVENTAS SET CODASIENTO = NULL where CODEMPRESA = " & EmpCodigo & _
                " AND CODASIENTO IS NOT NULL AND CODIVA IS NULL AND CUENTAD IS NULL  AND CUENTAH IS NULL   " & strWhereVentas & " "
            ' @CodEmpresa is used only by the key-counting subquery. Example: if the highest
            ' archived key is 40 and entries 7, 9 and 12 match, entry 9 counts two codes up to
            ' itself and gets 42, while 7 and 12 get 41 and 43.
            command.Parameters.Add("@CodEmpresa", SqlDbType.BigInt).Value = EmpCodigo
            command.Parameters.Add("@UsuEliminado", SqlDbType.BigInt).Value = UsuCodigo
            command.CommandText = sql
            ' All four statements run as one batch inside the transaction. An error in any of them
            ' lands in Catch and undoes the whole batch.
            command.ExecuteNonQuery()
            Dim j As Long = 0
            Dim c As Long = 1
            '----------------------------ELIMINAR ASIENTOS DE LOS LIBROS---------------------------------
            While (j = 0)
                Dim codAsiento As Long
                codAsiento = a(c)
                If Me.a(c) <> 0 And Me.a(c) <> -1 Then 'eliminar asientos
                    sql = ""
                    sql = " DELETE FROM ASIENTOS WHERE CODASIENTO = " & codAsiento & " "
                    command.CommandText = sql
                    command.ExecuteNonQuery()
                Else
                    j = 1
                    Exit While
                End If
                c = c + 1
            End While
            ' Commit happens only after every header delete has succeeded. The returned array
            ' holds the NUMASIENTO values read earlier, starting at index 1.
            transaction.Commit()
            Return nroAsientosRevertidos
        Catch ex As Exception
            ' Rolling back by the name given to BeginTransaction ends the whole transaction, so
            ' archive rows, deleted lines and cleared links are all restored.
            MsgBox(ex.Message)
            ' If the rollback itself fails while the transaction still has a connection, the
            ' method passes that error on without showing the message a second time.
            Try
                transaction.Rollback("ReversionAsientosVentas")
            Catch ex2 As SqlException
                If (Not transaction.Connection Is Nothing) Then
                    Throw
                End If
            End Try
            MsgBox(ex.Message)
            Throw
        Finally
            ' Runs on every exit, including an error passed on from Catch.
            cnn.Close()
            abd.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Purchase ledger variant. tipoCompra 0 keeps rows with CODCOMPRA set, 1 keeps rows without
    ''' it, and any other value adds no such condition. The whole reversal runs in one batch. Unlike
    ''' the sales function, it stores at index 1 of the returned array the number of rows it
    ''' captured, not entry numbers.
    ''' </summary>
    Public Function RevertirLibroCompraMIVAMULTICUENTA(ByVal UsuCodigo As Long, _
                                 ByVal EmpCodigo As Long, _
                                 ByVal Desde_Fecha As String, _
                                 ByVal Hasta_Fecha As String, _
                                 ByVal Desde_N As Long, _
                                 ByVal Hasta_N As Long, _
                                 ByVal Desde_C As String, _
                                 ByVal Hasta_C As String, _
                                 ByVal tipoCompra As Byte) As String()
        ' Same connection, transaction and fiscal year setup as the sales function, under its own
        ' transaction name.
        Dim abd As New BD.ABD
        cnn = abd.Abrir
        Dim command As SqlCommand = cnn.CreateCommand()
        Dim transaction As SqlTransaction
        Dim i As Long = 1
        transaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ReversionAsientosCompras")
        command.Connection = cnn
        command.Transaction = transaction

        Dim inicioEjercicio, finEjercicio As String
        inicioEjercicio = sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),INICIO,103)",
                                                       "CONPARAMETRO",
                                                       "CODEMPRESA",
                                                       EmpCodigo,
                                                       EmpCodigo)
        finEjercicio = sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),FIN,103)",
                                                  "CONPARAMETRO",
                                                  "CODEMPRESA",
                                                  EmpCodigo,
                                                  EmpCodigo)

        Try

            Dim strWhereConCompras As String
            Dim strWhereCompras As String

            strWhereConCompras = ""
            strWhereCompras = ""

            ' Only 0 and 1 add a CODCOMPRA condition.
            If tipoCompra = 0 Then
                'solo compras-----solo facturas de compras
                strWhereConCompras = strWhereConCompras & " AND CC.CODCOMPRA IS NOT NULL "

                strWhereCompras = strWhereCompras & " AND CODCOMPRA IS NOT NULL "

            ElseIf tipoCompra = 1 Then
                'facturas de venta
                strWhereConCompras = strWhereConCompras & " AND CC.CODCOMPRA IS NULL "
                strWhereCompras = strWhereCompras & " AND CODCOMPRA IS NULL "

            End If

            ' Each filter needs both ends, as in the sales function. Parameters are added only
            ' when their fragment is used, because a parameter the text names but the command
            ' lacks makes the batch fail.
            If (Desde_Fecha <> "" And Hasta_Fecha <> "") Then
                strWhereConCompras = strWhereConCompras & _
                                " AND CC.FECCOMPROBANTE " & _
                                " BETWEEN (CAST(@DesdeFecha " & _
                                " AS DATETIME)) AND (CAST(@HastaFecha " & _
                                " AS DATETIME))   "

                strWhereCompras = strWhereCompras & _
                                " AND FECCOMPROBANTE " & _
                                " BETWEEN (CAST(@DesdeFecha " & _
                                " AS DATETIME)) AND (CAST(@HastaFecha " & _
                                " AS DATETIME))   "
                command.Parameters.Add("@DesdeFecha", SqlDbType.VarChar).Value = Desde_Fecha
                command.Parameters.Add("@HastaFecha", SqlDbType.VarChar).Value = Hasta_Fecha
            End If

            If (Desde_N <> 0 And Hasta_N <> 0) Then
                strWhereConCompras = strWhereConCompras & _
                                     " AND CAST(CC.NUMCOMPRA AS NUMERIC(10)) between " & Desde_N & " AND " & Hasta_N & "	"

                strWhereCompras = strWhereCompras & _
                                    " AND CAST(NUMCOMPRA AS NUMERIC(10)) between " & Desde_N & " AND " & Hasta_N & "	"
            End If

            If (Desde_C <> "" And Hasta_C <> "") Then
                strWhereConCompras = strWhereConCompras & _
                                     " AND CC.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
                strWhereCompras = strWhereCompras & _
                                    " AND NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
                command.Parameters.Add("@DesdeC", SqlDbType.VarChar).Value = Desde_C
                command.Parameters.Add("@HastaC", SqlDbType.VarChar).Value = Hasta_C
            End If
            strWhereConCompras = strWhereConCompras & " AND CC.FECCOMPROBANTE " & _
                                " BETWEEN (CAST('" & inicioEjercicio & "' " & _
                                " AS DATETIME)) AND (CAST('" & finEjercicio & "' " & _
                                " AS DATETIME)) "

            strWhereCompras = strWhereCompras & " AND FECCOMPROBANTE " & _
                                " BETWEEN (CAST('" & inicioEjercicio & "' " & _
                                " AS DATETIME)) AND (CAST('" & finEjercicio & "' " & _
                                " AS DATETIME)) "

            sql = ""
            ' The table variable captures the entry codes before anything changes. The later
            ' deletes and the unlink all key on it, so clearing CONCOMPRAS.CODASIENTO does not
            ' lose track of the entries still to delete. It gets one row per purchase row, so a
            ' shared entry appears more than once. Archive keys count distinct codes: with codes
            ' 5, 5, 8 and highest archived key 100, entry 5 gets 101 and entry 8 gets 102. Each
            ' line copy takes the entry's highest CODASIENTOELI. The final SELECT counts table
            ' rows, duplicates included.
            sql = "  DECLARE @ASIENTOS_ELIMINAR TABLE(TCODASIENTO NUMERIC(18)) " & vbNewLine & _
                  " " & vbNewLine & _
                  " INSERT INTO @ASIENTOS_ELIMINAR select  CC.CODASIENTO " & vbNewLine & _
                  " FROM CONCOMPRAS CC " & vbNewLine & _
                  " WHERE CC.CODEMPRESA = " & EmpCodigo & " " & vbNewLine & _
                  " AND CC.CODASIENTO IS NOT NULL " & vbNewLine & _
                  " AND CC.CODIVA IS NULL " & vbNewLine & _
                  " AND CC.CUENTAD IS NULL " & vbNewLine & _
                  " AND CC.CUENTAH IS NULL " & vbNewLine & _
                  " " & strWhereConCompras & vbNewLine & _
                  " " & vbNewLine & _
                  " INSERT INTO ASIENTOSELI(CODASIENTOELI, CODASIENTO, CODSUCURSAL, CODCENTRO,  " & vbNewLine & _
                  " CODUSUARIO, CODEMPRESA, CODMONEDA, NUMASIENTO,FECHAASIENTO, COTIZACION1, COTIZACION2, " & vbNewLine & _
                  " MARCACIERRE,GENERADO, HISTORICO,FECGRA, FECELIMINADO, USUELIMINADO, ELIMINADO)  " & vbNewLine & _
                  " SELECT (SELECT ISNULL(MAX(AE.CODASIENTOELI),0)  FROM  ASIENTOSELI AE) + " & vbNewLine & _
                  " (SELECT COUNT(DISTINCT T.TCODASIENTO) FROM @ASIENTOS_ELIMINAR T WHERE T.TCODASIENTO <= CC.CODASIENTO), " & vbNewLine & _
                  " MAX(CA.CODASIENTO) AS CODASIENTO, MAX(CA.CODSUCURSAL) AS CODSUCURSAL, MAX(CA.CODCENTRO) AS CODCENTRO, " & vbNewLine & _
                  " MAX(CA.CODUSUARIO) AS CODUSUARIO, MAX(CA.CODEMPRESA) AS CODEMPRESA, MAX(CA.CODMONEDA) AS CODMONEDA, " & vbNewLine & _
                  " MAX(CA.NUMASIENTO) AS NUMASIENTO, MAX(CA.FECHAASIENTO) AS FECHAASIENTO, " & vbNewLine & _
                  " MAX(CA.COTIZACION1) AS COTIZACION1, MAX(CA.COTIZACION2) AS COTIZACION1, " & vbNewLine & _
                  " MAX(CA.MARCACIERRE) AS MARCACIERRE,MAX(CA.GENERADO) AS GENERADO, " & vbNewLine & _
                  " MAX(CA.HISTORICO) AS HISTORICO, MAX(CA.FECGRA) AS FECRA, GETDATE(), @UsuEliminado, 3 " & vbNewLine & _
                  " FROM CONCOMPRAS CC" & vbNewLine & _
                  " INNER JOIN ASIENTOS CA ON CC.CODASIENTO = CA.CODASIENTO " & vbNewLine & _
                  " WHERE CC.CODEMPRESA = " & EmpCodigo & " " & vbNewLine & _
                  " AND CC.CODASIENTO IS NOT NULL" & vbNewLine & _
                  " AND CC.CODIVA IS NULL" & vbNewLine & _
                  " AND CC.CUENTAD IS NULL  " & vbNewLine & _
                  " AND CC.CUENTAH IS NULL   " & strWhereConCompras & " GROUP BY CC.CODASIENTO " & vbNewLine & _
                  " INSERT INTO DETASIENTOELI (CODDETASIENTOELI, CODASIENTOELI,  CODASIENTO, CODPLANCUENTA, IMPORTED, IMPORTEH, COMENTARIO) " & vbNewLine & _
                  " SELECT MAX(DA.CODDETASIENTO) AS CODDETASIENTO, MAX(AE.CODASIENTOELI) AS CODASIENTOELI, " & vbNewLine & _
                  " MAX(DA.CODASIENTO) AS CODASIENTO, MAX(DA.CODPLANCUENTA) AS CODPLANCUENTA, MAX(DA.IMPORTED) AS IMPORTED, " & vbNewLine & _
                  " MAX(DA.IMPORTEH) AS  IMPORTEH, MAX(DA.COMENTARIO) AS COMENTARIO " & vbNewLine & _
                  " FROM CONCOMPRAS CC " & vbNewLine & _
                  " INNER JOIN DETASIENTO DA ON CC.CODASIENTO = DA.CODASIENTO" & vbNewLine & _
                  " INNER JOIN ASIENTOSELI AE ON AE.CODASIENTO = DA.CODASIENTO " & vbNewLine & _
                  " WHERE CC.CODEMPRESA = " & EmpCodigo & " " & vbNewLine & _
                  " AND CC.CODASIENTO IS NOT NULL" & vbNewLine & _
                  " AND CC.CODIVA IS NULL" & vbNewLine & _
                  " AND CC.CUENTAD IS NULL " & vbNewLine & _
                  " AND CC.CUENTAH IS NULL   " & strWhereConCompras & _
                  " GROUP BY CC.CODASIENTO, DA.CODDETASIENTO" & vbNewLine & _
                  " " & vbNewLine & _
                  " DELETE FROM DETASIENTO WHERE CODASIENTO IN (SELECT TCODASIENTO FROM @ASIENTOS_ELIMINAR) " & vbNewLine & _
                  " UPDATE CONCOMPRAS SET CODASIENTO = NULL " & vbNewLine & _
                  " WHERE CODASIENTO IN (SELECT TCODASIENTO FROM @ASIENTOS_ELIMINAR) " & vbNewLine & _
                  " DELETE FROM ASIENTOS WHERE CODASIENTO IN (SELECT TCODASIENTO FROM @ASIENTOS_ELIMINAR) " & vbNewLine & _
                  " SELECT COUNT(*) AS ASIENTOS FROM @ASIENTOS_ELIMINAR " & vbNewLine & _
                  " " & vbNewLine & _
                  " --sacamos este bloque porque está al pedo " & vbNewLine & _
                  " /*DELETE FROM DETASIENTO WHERE CODASIENTO IN (SELECT AE.CODASIENTO FROM ASIENTOSELI AE, " & vbNewLine & _
                  "                                               CONCOMPRAS CC WHERE AE.CODASIENTO = CC.CODASIENTO " & strWhereConCompras & " ) " & vbNewLine & _
                  " UPDATE CONCOMPRAS SET CODASIENTO = NULL " & vbNewLine & _
                  " WHERE CODEMPRESA = " & EmpCodigo & " " & vbNewLine & _
                  " AND CODASIENTO IS NOT NULL " & vbNewLine & _
                  " AND CODIVA IS NULL " & vbNewLine & _
                  " AND CUENTAD IS NULL " & vbNewLine & _
                  " AND CUENTAH IS NULL  " & vbNewLine & _
                  " " & strWhereCompras & " " & vbNewLine & _
                  " DELETE FROM ASIENTOS WHERE CODASIENTO IN (SELECT TCODASIENTO FROM @ASIENTOS_ELIMINAR)*/ "

            command.CommandText = sql
            command.Parameters.Add("@UsuEliminado", SqlDbType.BigInt).Value = UsuCodigo

            ' CommandTimeout is in seconds, so the client waits up to 300000 seconds for the
            ' batch.
            command.CommandTimeout = 300000

            command.CommandText = sql
            ' The INSERT, UPDATE and DELETE statements return no result set, so the reader's first
            ' result is the single count row from the final SELECT.
            dr = command.ExecuteReader

            While dr.Read
                ' Only one row arrives, so the count lands at index 1.
                Me.nroAsientosRevertidos(i) = dr("ASIENTOS")
                i += 1
            End While
            dr.Close()
            transaction.Commit()
            Return nroAsientosRevertidos
        Catch ex As Exception
            ' Same recovery as the sales function. Rolling back by name undoes every statement of
            ' the batch, and a rollback failure while the transaction still has a connection is
            ' passed on.
            MsgBox(ex.Message)
            Try
                transaction.Rollback("ReversionAsientosCompras")
            Catch ex2 As SqlException
                If (Not transaction.Connection Is Nothing) Then
                    Throw
                End If
            End Try
            MsgBox(ex.Message)
            Throw
        Finally
            ' Runs on every exit, so the connection is released after both commit and error.
            cnn.Close()
            abd.Cerrar(cnn)
        End Try
    End Function

End Class
