' Reverses the journal entries generated from the sales book. It finds sales records that are
' linked to an entry but have no IVA code and no debit or credit account. It copies each linked
' entry header and its detail lines into ASIENTOSELI and DETASIENTOELI, clears the link on the
' sales records and deletes the original entry. All work runs on one connection under one named
' transaction: the matching joined rows are first loaded into an in-memory table, then walked in
' entry order, and each entry's group is flushed when the entry code changes and once more after
' the loop. It uses the class-level sql, dr, cnn and a members and returns a.
Imports System.Data.SqlClient

Partial Public Class GenerarMC

    ''' <summary>
    ''' Each filter pair is applied only when both of its ends are set: both dates non-empty, both
    ''' numbers non-zero, or both voucher strings non-empty. UsuCodigo is written as USUELIMINADO on
    ''' every archived header. The result a is filled from index 1 with the entry number of each
    ''' reverted entry.
    ''' </summary>
    Public Function RevertirLibroVentaMIVAMULTICUENTA_UNO(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String, ByVal Desde_N As Long, ByVal Hasta_N As Long, ByVal Desde_C As String, ByVal Hasta_C As String) As String()
        Dim cnAb As New BD.ABD
        cnn = cnAb.Abrir
        Dim cmd As SqlCommand = cnn.CreateCommand
        Dim trn As SqlTransaction
        ' Next free slot in a; the first reverted entry number goes to a(1), the second to a(2),
        ' and so on.
        Dim iElim As Long = 1
        ' The rollback in the Catch block refers to this transaction by the same name, so both
        ' strings must stay identical.
        trn = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientosLibroCompras")
        cmd.Connection = cnn
        cmd.Transaction = trn
        Try
            ' Revertir Compras del libro de venta
            Dim codasiento As Long
            Dim codmoneda As Long
            Dim codusuario As Long
            Dim codcentro As Long
            Dim codsucursal As Long
            Dim numasiento As Long
            Dim codempresa As Long
            Dim fechaasiento As Date
            Dim cotizacion1 As String
            Dim cotizacion2 As String
            Dim marcacierre As Integer
            Dim generado As Integer
            Dim historico As Integer
            Dim fecgra As Date
            Dim tablamodelo As Integer
            Dim maxelim As Long
            Dim j1 As Integer
            Dim tableDetalle As DataTable
            Dim c As Integer
            Dim Lin As Integer

            ' Holds one row per detail line of every matching entry, with that entry's header
            ' fields repeated on each row; the grouping loop below reads header values from the
            ' first row of each group.
            Dim TableAsientos2 As New DataTable("Asientos")
            Dim Codasiento2 As DataColumn = New DataColumn("Codasiento", GetType(Long))
            Dim Codmoneda2 As DataColumn = New DataColumn("Codmoneda", GetType(Long))
            Dim Codusuario2 As DataColumn = New DataColumn("Codusuario", GetType(Long))
            Dim Codcentro2 As DataColumn = New DataColumn("Codcentro", GetType(Long))
            Dim Codsucursal2 As DataColumn = New DataColumn("Codsucursal", GetType(Long))
            Dim Numasiento2 As DataColumn = New DataColumn("Numasiento", GetType(Long))
            Dim Codempresa2 As DataColumn = New DataColumn("Codempresa", GetType(Long))
            Dim Fechaasiento2 As DataColumn = New DataColumn("Fechaasiento", GetType(String))
            Dim cotizacion1_2 As DataColumn = New DataColumn("Cotizacion1", GetType(String))
            Dim cotizacion2_2 As DataColumn = New DataColumn("Cotizacion2", GetType(String))
            Dim Marcacierre2 As DataColumn = New DataColumn("Marcacierre", GetType(Long))
            Dim Generado2 As DataColumn = New DataColumn("Generado", GetType(Long))
            Dim Historico2 As DataColumn = New DataColumn("Historico", GetType(Long))
            Dim Fecgra2 As DataColumn = New DataColumn("Fecgra", GetType(String))
            Dim codConventas2 As DataColumn = New DataColumn("CodConventas", GetType(String))
            Dim Lin2 As DataColumn = New DataColumn("Lin", GetType(Long))
            Dim CodDetasiento2 As DataColumn = New DataColumn("Coddetasiento", GetType(Long))
            Dim CodCuenta2 As DataColumn = New DataColumn("CodCuenta", GetType(Long))
            Dim Descripcion2 As DataColumn = New DataColumn("Descripcion", GetType(String))
            Dim Debe2 As DataColumn = New DataColumn("Debe", GetType(String))
            Dim Haber2 As DataColumn = New DataColumn("Haber", GetType(String))
            Dim Comentario2 As DataColumn = New DataColumn("Comentario", GetType(String))
            TableAsientos2.Columns.Add(Codasiento2)
            TableAsientos2.Columns.Add(Codmoneda2)
            TableAsientos2.Columns.Add(Codusuario2)
            TableAsientos2.Columns.Add(Codcentro2)
            TableAsientos2.Columns.Add(Codsucursal2)
            TableAsientos2.Columns.Add(Numasiento2)
            TableAsientos2.Columns.Add(Codempresa2)
            TableAsientos2.Columns.Add(Fechaasiento2)
            TableAsientos2.Columns.Add(cotizacion1_2)
            TableAsientos2.Columns.Add(cotizacion2_2)
            TableAsientos2.Columns.Add(Marcacierre2)
            TableAsientos2.Columns.Add(Generado2)
            TableAsientos2.Columns.Add(Historico2)
            TableAsientos2.Columns.Add(Fecgra2)
            TableAsientos2.Columns.Add(codConventas2)
            TableAsientos2.Columns.Add(Lin2)
            TableAsientos2.Columns.Add(CodDetasiento2)
            TableAsientos2.Columns.Add(Descripcion2)
            TableAsientos2.Columns.Add(Debe2)
            TableAsientos2.Columns.Add(Haber2)
            TableAsientos2.Columns.Add(Comentario2)
            TableAsientos2.Columns.Add(CodCuenta2)


            sql = ""
            ' The joins keep only sales records of company 1 that point at an existing entry with
            ' detail lines and have no IVA code, no debit account and no credit account. ISNULL
            ' turns missing amounts into 0, so Debe and Haber are never null when they are later
            ' copied and concatenated.
            sql = " select  A.CODASIENTO,DA.CODDETASIENTO, CV.CODCONVENTAS, CV.NUMVENTA, CV.NUMCOMPROBANTE,A.CODSUCURSAL, A.CODCENTRO, A.CODMONEDA, " _
                & " A.CODUSUARIO,A.NUMASIENTO, " _
                & " A.CODEMPRESA, A.FECHAASIENTO, " _
                & " A.MARCACIERRE, A.GENERADO, A.HISTORICO, A.COTIZACION1, A.COTIZACION2, A.ELIMINADO, " _
                & " A.FECGRA, DA.CODPLANCUENTA, DA.COMENTARIO, isnull(DA.IMPORTED,0) as IMPORTED, ISNULL(DA.IMPORTEH,0) AS IMPORTEH " _
                & " from conventas CV, ASIENTOS A, DETASIENTO DA " _
                & " where CV.CODEMPRESA = 1 " _
                & " AND CV.CODASIENTO = A.CODASIENTO " _
                & " AND A.CODASIENTO = DA.CODASIENTO " _
                & " AND CV.CODASIENTO IS NOT NULL " _
                & " AND CV.CODIVA IS NULL " _
                & " AND CV.CUENTAD IS NULL " _
                & " AND CV.CUENTAH IS NULL "

            ' Dates are passed as parameters and cast to DATETIME on the server, so the strings
            ' must be in a format SQL Server can cast.
            If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
                sql &= " AND CV.FECCOMPROBANTE  BETWEEN (CAST(@DesdeFecha  AS DATETIME)) AND (CAST(@HastaFecha  AS DATETIME))   "
                cmd.Parameters.AddWithValue("@DesdeFecha", Desde_Fecha)
                cmd.Parameters.AddWithValue("@HastaFecha", Hasta_Fecha)
            End If

            ' The voucher-number range is concatenated as numeric literals, and NUMVENTA is cast
            ' to NUMERIC(10) so the comparison is numeric rather than textual.
            If Desde_N <> 0 And Hasta_N <> 0 Then
                sql &= " AND CAST(CV.NUMVENTA AS NUMERIC(10)) between " & Desde_N & " AND " & Hasta_N & vbTab
            End If

            ' Voucher codes are compared as strings by BETWEEN, so the order is the collation's
            ' text order.
            If Desde_C <> "" And Hasta_C <> "" Then
                sql &= " AND CV.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
                cmd.Parameters.AddWithValue("@DesdeC", Desde_C)
                cmd.Parameters.AddWithValue("@HastaC", Hasta_C)
            End If

            ' Sorting by entry code keeps all lines of one entry contiguous, which the
            ' change-of-code grouping below depends on; without it an entry could be archived and
            ' deleted more than once.
            sql &= " ORDER BY A.CODASIENTO, DA.CODDETASIENTO "
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()
            c = 0
            While dr.Read
                ' Lin is the 1-based position of the new row; the row is added first and then
                ' filled through Rows(Lin - 1), so Lin must equal the row count after the add.
                Lin = TableAsientos2.Rows.Count + 1
                Dim fila2 As DataRow = TableAsientos2.NewRow
                fila2("Lin") = Lin
                TableAsientos2.Rows.Add(fila2)
                TableAsientos2.Rows(Lin - 1)("CODASIENTO") = dr("CODASIENTO")
                TableAsientos2.Rows(Lin - 1)("CODMONEDA") = dr("CODMONEDA")
                TableAsientos2.Rows(Lin - 1)("CODUSUARIO") = dr("CODUSUARIO")
                TableAsientos2.Rows(Lin - 1)("CODCENTRO") = dr("CODCENTRO")
                TableAsientos2.Rows(Lin - 1)("CODSUCURSAL") = dr("CODSUCURSAL")
                TableAsientos2.Rows(Lin - 1)("NUMASIENTO") = dr("NUMASIENTO")
                TableAsientos2.Rows(Lin - 1)("CODEMPRESA") = dr("CODEMPRESA")
                TableAsientos2.Rows(Lin - 1)("FECHAASIENTO") = dr("FECHAASIENTO")
                TableAsientos2.Rows(Lin - 1)("COTIZACION1") = dr("COTIZACION1")
                TableAsientos2.Rows(Lin - 1)("COTIZACION2") = dr("COTIZACION2")

                TableAsientos2.Rows(Lin - 1)("MARCACIERRE") = dr("MARCACIERRE")
                TableAsientos2.Rows(Lin - 1)("GENERADO") = dr("GENERADO")
                TableAsientos2.Rows(Lin - 1)("HISTORICO") = dr("HISTORICO")
                TableAsientos2.Rows(Lin - 1)("FECGRA") = dr("FECGRA")
                TableAsientos2.Rows(Lin - 1)("CODCONVENTAS") = dr("CODCONVENTAS")

                TableAsientos2.Rows(Lin - 1)("CodCuenta") = dr("CODPLANCUENTA")
                TableAsientos2.Rows(Lin - 1)("Debe") = dr("ImporteD")
                TableAsientos2.Rows(Lin - 1)("Haber") = dr("ImporteH")
                TableAsientos2.Rows(Lin - 1)("Comentario") = dr("COMENTARIO")
                c = TableAsientos2.Rows.Count + 1
            End While
            dr.Close()

            ' Stays 0 until the first row is seen, so it also tells the final block whether
            ' anything at all was read.
            Dim Primera As Integer = 0
            For i = 1 To TableAsientos2.Rows.Count
                If Primera = 0 Then
                    Primera = 1
                    codasiento = TableAsientos2.Rows(i - 1)("CODASIENTO")
                    codmoneda = TableAsientos2.Rows(i - 1)("CODMONEDA")
                    codusuario = TableAsientos2.Rows(i - 1)("CODUSUARIO")
                    codcentro = TableAsientos2.Rows(i - 1)("CODCENTRO")
                    codsucursal = TableAsientos2.Rows(i - 1)("CODSUCURSAL")
                    numasiento = TableAsientos2.Rows(i - 1)("NUMASIENTO")
                    codempresa = TableAsientos2.Rows(i - 1)("CODEMPRESA")
                    fechaasiento = TableAsientos2.Rows(i - 1)("FECHAASIENTO")
                    cotizacion1 = TableAsientos2.Rows(i - 1)("COTIZACION1")
                    cotizacion2 = TableAsientos2.Rows(i - 1)("COTIZACION2")

                    marcacierre = TableAsientos2.Rows(i - 1)("MARCACIERRE")
                    generado = TableAsientos2.Rows(i - 1)("GENERADO")
                    historico = TableAsientos2.Rows(i - 1)("HISTORICO")
                    fecgra = TableAsientos2.Rows(i - 1)("FECGRA")

                    ' The value 3 is stored as ELIMINADO in the archived header.
                    tablamodelo = 3
                    ' Commas become dots because these values are concatenated into SQL as numeric
                    ' literals; for example, "1,25" becomes "1.25", which otherwise would split
                    ' into two values in the VALUES list.
                    cotizacion1 = cotizacion1.Replace(",", ".")
                    cotizacion2 = cotizacion2.Replace(",", ".")
                    ' A fresh detail table collects the lines of the current entry until its group
                    ' is flushed.
                    tableDetalle = New DataTable("detalles")
                    Dim Detlinea As DataColumn = New DataColumn("Lin", GetType(Long))
                    Dim DetCodcuenta As DataColumn = New DataColumn("CodCuenta", GetType(Long))
                    Dim Detdescripcion As DataColumn = New DataColumn("Descripcion", GetType(String))
                    Dim DetDebe As DataColumn = New DataColumn("Debe", GetType(String))
                    Dim DetHaber As DataColumn = New DataColumn("Haber", GetType(String))
                    Dim Detcomentario As DataColumn = New DataColumn("Comentario", GetType(String))
                    tableDetalle.Columns.Add(Detlinea)
                    tableDetalle.Columns.Add(Detdescripcion)
                    tableDetalle.Columns.Add(DetDebe)
                    tableDetalle.Columns.Add(DetHaber)
                    tableDetalle.Columns.Add(Detcomentario)
                    tableDetalle.Columns.Add(DetCodcuenta)
                    Lin = tableDetalle.Rows.Count + 1
                End If
                ' A different entry code on this row means the previous entry's group is complete.
                ' That entry is then archived, unlinked and deleted before this row starts the new
                ' group.
                If codasiento <> TableAsientos2.Rows(i - 1)("CODASIENTO") Then
                    ' Records the entry number of the group being flushed in the result array.
                    a(iElim) = numasiento
                    iElim = iElim + 1
                    sql = ""
                    ' The next archive code is the current maximum plus one; for example, a
                    ' maximum of 41 gives maxelim 42.
                    sql = "SELECT MAX(CODASIENTOELI)AS MAXAFECTADA FROM ASIENTOSELI "
                    cmd.CommandText = sql
                    dr = cmd.ExecuteReader
                    Try
                        dr.Read()
                        ' On an empty archive table MAX returns DBNull, so the addition throws and
                        ' the empty Catch leaves maxelim at its previous value.
                        maxelim = dr("MAXAFECTADA") + 1
                    Catch
                    Finally
                        dr.Close()
                        ' This covers the first flush against an empty archive, where maxelim is
                        ' still 0 and becomes 1.
                        If maxelim = 0 Then
                            maxelim = 1
                        End If
                    End Try

                    sql = ""
                    ' Dates are embedded as their Date string in quotes, so the server must be
                    ' able to parse that format.
                    sql = "INSERT INTO ASIENTOSELI(CODASIENTOELI, CODASIENTO, CODMONEDA, CODUSUARIO, CODCENTRO, CODSUCURSAL, NUMASIENTO, CODEMPRESA, FECHAASIENTO, COTIZACION1, COTIZACION2, MARCACIERRE, GENERADO, HISTORICO, FECGRA, FECELIMINADO, USUELIMINADO, ELIMINADO) " _
                        & " VALUES (" & maxelim & ", " & codasiento & ", " & codmoneda & ", " & codusuario & ", " & codcentro & ", " & codsucursal & ", " & numasiento & ", " & codempresa & ", '" & fechaasiento & "'," & cotizacion1 & ", " & cotizacion2 & ", " & marcacierre & ", " & generado & "," & historico & ", '" & fecgra & "', getdate()," & UsuCodigo & ", " & tablamodelo & " )"
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    ' Archived detail lines are numbered 1..n within each archived header, and
                    ' they all share maxelim as their parent code.
                    For j1 = 1 To tableDetalle.Rows.Count
                        sql = ""
                        Dim debe As String = tableDetalle.Rows(j1 - 1)("Debe")
                        Dim haber As String = tableDetalle.Rows(j1 - 1)("Haber")
                        ' Debe and Haber are stored as strings, so a culture that writes decimals
                        ' with a comma needs the same comma-to-dot swap before concatenation.
                        debe = debe.Replace(",", ".")
                        haber = haber.Replace(",", ".")
                        sql = "INSERT INTO DETASIENTOELI(CODDETASIENTOELI, CODASIENTOELI, " _
                            & " CODASIENTO, CODPLANCUENTA, IMPORTED, IMPORTEH, COMENTARIO) " _
                            & " VALUES (" & j1 & ", " & maxelim & ", " & codasiento & "," & tableDetalle.Rows(j1 - 1)("CodCuenta") & ", " _
                            & debe & ", " _
                            & haber & ", @Comentario)"
                        ' The command still carries the date and voucher filter parameters and the
                        ' previous @Comentario; clearing prevents a duplicate-name error when the
                        ' comment is added again.
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@Comentario", tableDetalle.Rows(j1 - 1)("Comentario").ToString())
                        cmd.CommandText = sql
                        cmd.ExecuteNonQuery()
                    Next
                    Dim valorNulo As String = "Null"
                    ' The sales records are unlinked before the entry is removed, so none of them
                    ' keeps pointing at a deleted entry.
                    sql = "UPDATE CONVENTAS SET CODASIENTO = " & valorNulo & " WHERE CODASIENTO = " & codasiento & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = ""
                    ' Detail lines are deleted before their header, so no detail row is left
                    ' referring to a removed entry.
                    sql = "DELETE FROM detasiento WHERE codasiento = " & codasiento & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    sql = ""
                    sql = "DELETE FROM ASIENTOS WHERE codasiento = " & codasiento & ""
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                    ' Loads the header of the new group from the current row, repeating the
                    ' first-row initialisation above.
                    codasiento = TableAsientos2.Rows(i - 1)("CODASIENTO")
                    codmoneda = TableAsientos2.Rows(i - 1)("CODMONEDA")
                    codusuario = TableAsientos2.Rows(i - 1)("CODUSUARIO")
                    codcentro = TableAsientos2.Rows(i - 1)("CODCENTRO")
                    codsucursal = TableAsientos2.Rows(i - 1)("CODSUCURSAL")
                    numasiento = TableAsientos2.Rows(i - 1)("NUMASIENTO")
                    codempresa = TableAsientos2.Rows(i - 1)("CODEMPRESA")
                    fechaasiento = TableAsientos2.Rows(i - 1)("FECHAASIENTO")
                    cotizacion1 = TableAsientos2.Rows(i - 1)("COTIZACION1")
                    cotizacion2 = TableAsientos2.Rows(i - 1)("COTIZACION2")
                    marcacierre = TableAsientos2.Rows(i - 1)("MARCACIERRE")
                    generado = TableAsientos2.Rows(i - 1)("GENERADO")
                    historico = TableAsientos2.Rows(i - 1)("HISTORICO")
                    fecgra = TableAsientos2.Rows(i - 1)("FECGRA")
                    tablamodelo = 3

                    cotizacion1 = cotizacion1.Replace(",", ".")
                    cotizacion2 = cotizacion2.Replace(",", ".")
                    tableDetalle = New DataTable("detalles")
                    Dim Detlinea As DataColumn = New DataColumn("Lin", GetType(Long))
                    Dim DetCodcuenta As DataColumn = New DataColumn("CodCuenta", GetType(Long))
                    Dim Detdescripcion As DataColumn = New DataColumn("Descripcion", GetType(String))
                    Dim DetDebe As DataColumn = New DataColumn("Debe", GetType(String))
                    Dim DetHaber As DataColumn = New DataColumn("Haber", GetType(String))
                    Dim Detcomentario As DataColumn = New DataColumn("Comentario", GetType(String))
                    tableDetalle.Columns.Add(Detlinea)
                    tableDetalle.Columns.Add(Detdescripcion)
                    tableDetalle.Columns.Add(DetDebe)
                    tableDetalle.Columns.Add(DetHaber)
                    tableDetalle.Columns.Add(Detcomentario)
                    tableDetalle.Columns.Add(DetCodcuenta)
                    ' Lin restarts at 1 for the new detail table.
                    Lin = tableDetalle.Rows.Count + 1

                End If

                ' Every row, including the one that started a new group, is appended to the
                ' current entry's detail table at position Lin - 1.
                Dim fila3 As DataRow = tableDetalle.NewRow
                fila3("Lin") = Lin
                tableDetalle.Rows.Add(fila3)

                tableDetalle.Rows(Lin - 1)("CodCuenta") = TableAsientos2.Rows(i - 1)("CodCuenta")
                tableDetalle.Rows(Lin - 1)("Debe") = TableAsientos2.Rows(i - 1)("Debe")
                tableDetalle.Rows(Lin - 1)("Haber") = TableAsientos2.Rows(i - 1)("Haber")
                tableDetalle.Rows(Lin - 1)("Comentario") = TableAsientos2.Rows(i - 1)("Comentario")
                Lin = Lin + 1

            Next

            ' The loop only flushes when the code changes, so the last group is still pending
            ' here; this block repeats the flush for it whenever at least one row was read.
            If Primera = 1 Then
                a(iElim) = numasiento
                iElim = iElim + 1
                sql = ""
                sql = "SELECT MAX(CODASIENTOELI)AS MAXAFECTADA FROM ASIENTOSELI "
                cmd.CommandText = sql
                dr = cmd.ExecuteReader
                Try
                    dr.Read()
                    maxelim = dr("MAXAFECTADA") + 1
                Catch
                Finally
                    dr.Close()
                    If maxelim = 0 Then
                        maxelim = 1
                    End If
                End Try

                sql = ""
                ' The literal 3 matches tablamodelo, so the last entry gets the same ELIMINADO
                ' value as the others.
                sql = "INSERT INTO ASIENTOSELI(CODASIENTOELI, CODASIENTO, CODMONEDA, CODUSUARIO, CODCENTRO, CODSUCURSAL, NUMASIENTO, CODEMPRESA, FECHAASIENTO, COTIZACION1, COTIZACION2, MARCACIERRE, GENERADO, HISTORICO, FECGRA, FECELIMINADO, USUELIMINADO, ELIMINADO) " _
                    & " VALUES (" & maxelim & ", " & codasiento & ", " & codmoneda & ", " & codusuario & ", " & codcentro & ", " & codsucursal & ", " & numasiento & ", " & codempresa & ", '" & fechaasiento & "'," & cotizacion1 & ", " & cotizacion2 & ", " & marcacierre & ", " & generado & "," & historico & ", '" & fecgra & "', getdate()," & UsuCodigo & ", 3 )"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                For j1 = 1 To tableDetalle.Rows.Count
                    sql = ""
                    Dim debe As String = tableDetalle.Rows(j1 - 1)("Debe")
                    Dim haber As String = tableDetalle.Rows(j1 - 1)("Haber")
                    debe = debe.Replace(",", ".")
                    haber = haber.Replace(",", ".")
                    sql = "INSERT INTO DETASIENTOELI(CODDETASIENTOELI, CODASIENTOELI, " _
                        & " CODASIENTO, CODPLANCUENTA, IMPORTED, IMPORTEH, COMENTARIO) " _
                        & " VALUES (" & j1 & ", " & maxelim & ", " & codasiento & "," & tableDetalle.Rows(j1 - 1)("CodCuenta") & ", " _
                        & debe & ", " _
                        & haber & ", @Comentario)"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@Comentario", tableDetalle.Rows(j1 - 1)("Comentario").ToString())
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()

                Next

                Dim valorNulo As String = "Null"

                sql = ""
                sql = "UPDATE CONVENTAS SET CODASIENTO = " & valorNulo & " WHERE CODASIENTO = " & codasiento & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                sql = "DELETE FROM detasiento WHERE codasiento = " & codasiento & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

                sql = ""
                sql = "DELETE FROM ASIENTOS WHERE codasiento = " & codasiento & ""
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()

            End If
            ' Archiving, unlinking and deleting for all entries become permanent together only
            ' here; any earlier exception leaves them to the rollback.
            trn.Commit()
            Return a

        Catch ex As Exception
            ' The user sees the error message, and the code then tries to undo all work done so
            ' far in this call.
            MsgBox(ex.Message)
            Try
                ' Rolling back to the transaction name discards every archive insert, update and
                ' delete made in this call. The array a is still returned with the numbers
                ' recorded before the failure.
                trn.Rollback("GenerarAsientosLibroCompras")
            Catch ex2 As SqlException
                If trn.Connection IsNot Nothing Then
                    ' If the rollback itself fails with a SqlException and the transaction still
                    ' has a connection, the method returns at once without showing the second
                    ' message.
                    Return a
                End If
            End Try
            MsgBox(ex.Message)
            Return a
        Finally
            ' Runs on both success and failure; it closes whichever reader was last opened, then
            ' closes the connection and hands it to Cerrar.
            If dr IsNot Nothing Then
                dr.Close()
            End If
            cnn.Close()
            cnAb.Cerrar(cnn)
        End Try
    End Function

End Class
