' Builds the year-end entries for one company over a date range: a cancellation entry that zeroes
' income and expense accounts, a closing entry that zeroes balance-sheet accounts, and a reopening
' entry that restores them. Each builder reads per-account balances from ConsultarCuentasDebe,
' whose saldo is haber minus debe, and ConsultarCuentasHaber, whose saldo is debe minus haber. It
' keeps the accounts whose number starts with one of the group codes passed in, turns each nonzero
' balance into a line through MakeDataSet, and sends the difference to an account read from
' CONPARAMETRO. It then saves the lines as one entry through sentAsientos inside a transaction.
' The builders share the fields cnn, dr, cmd, sql, Orden, OrdenCuenta, CanAsientos and
' detAsiento2, so two builders running at once on one instance would overwrite each other's state.
Imports Funcion
Imports Funcion.Cadenas
Imports BD
Imports System.Data.SqlClient
Imports sentAsientos
Imports sentLibroVentas
Imports sentLibroCompra
Partial Public Class GenerarMC
#Region "Atributos"
#End Region

#Region "Metodos"
    ''' <summary>
    ''' Builds one entry that cancels the period's income and expense balances. Income accounts take
    ''' their credit balance as a debit, and expense and result accounts take their debit balance as
    ''' a credit. For example, an income account with debe 100 and haber 500 has saldo 400 and gets
    ''' a 400 debit, which leaves it at zero. The difference is credited to the CUENTAVENTA account
    ''' so the entry balances.
    ''' </summary>
    Public Function GenerarAsientoCancelacion(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal fecini As String, ByVal fecfin As String, ByVal Fecha_Asiento As String, ByVal Comentario_Asiento As String, ByVal Comentario_Asiento2 As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String) As String()
        Dim codCuenta, codASiento, numAsiento, fila1 As Long
        Dim TotalDebe, TotalHaber, TotalActivo, TotalPasivo, ImporteH, ImporteD, Saldo, Saldo_C As Decimal
        Dim Cadena As String
        codCuenta = sentFuncion.Descripcion_Tabla("CUENTAVENTA", "CONPARAMETRO", "CODEMPRESA", EmpCodigo.ToString, EmpCodigo)
        Cadena = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", codCuenta.ToString, EmpCodigo)
        ' Only slot 1 is written, because CanAsientos stays 1 and one entry is saved; slot 0 is
        ' never set. When GrabarAsiento returns 0, slot 1 is still Nothing when the array comes
        ' back.
        Dim ListaAsientos(999999) As String
        cnn = New SqlConnection
        Dim BaseDatos As New BD.ABD
        cnn = BaseDatos.Abrir
        cnn2 = New SqlConnection
        Dim B As New BD.ABD
        cnn2 = B.Abrir

        Dim command As SqlCommand = cnn.CreateCommand()
        Dim transaction As SqlTransaction
        ' The transaction belongs to the connection cnn holds at this moment. The readers below
        ' store their own connections in the field cnn, while command keeps this transaction, and
        ' the commit and rollbacks go through command.
        transaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientoCancelacion")
        command.Connection = cnn
        command.Transaction = transaction
        Try
            Dim dtrCuentasDebe As SqlDataReader
            Dim dtrCuentasHaber As SqlDataReader
            Dim Fila As Long
            ' Any exception while balances are read is swallowed here, for example Substring
            ' throwing on an account number shorter than a group code. Posting then goes ahead
            ' with the lines built so far.
            Try
                MakeTable()
                CanAsientos = 1
                dtrCuentasDebe = LeerCuentasDebe(UsuCodigo, EmpCodigo.ToString, fecini, fecfin)
                While dtrCuentasDebe.Read()
                    OrdenCuenta = dtrCuentasDebe("NUMPLANCUENTA")
                    ' Keeps as many leading digits of the account number as the Ingresos code has
                    ' and compares them as numbers. With Ingresos "4", account 40102 gives 4 and
                    ' matches, while 50102 gives 5 and does not.
                    Orden = Val(OrdenCuenta.Substring(0, Len(Ingresos)))
                    ' Accounts with a zero balance are skipped, so they get no line.
                    If Orden = Val(Ingresos) And dtrCuentasDebe("saldo") <> 0 Then
                        CanAsientos = 1
                        ImporteD = dtrCuentasDebe("saldo")
                        TotalActivo = TotalActivo + ImporteD
                        MakeDataSet(CanAsientos, "1010101001", "Juan Perez", ImporteD, 0, Comentario_Asiento, dtrCuentasDebe("codplancuenta"), 0, 1)
                    End If
                End While
                ' This reader's saldo is debe minus haber. An expense account with debe 250 and
                ' haber 0 therefore yields a 250 credit.
                dtrCuentasHaber = LeerCuentasHaber(UsuCodigo, EmpCodigo.ToString, fecini, fecfin)
                While dtrCuentasHaber.Read()
                    OrdenCuenta = dtrCuentasHaber("NUMPLANCUENTA")
                    Orden = Val(OrdenCuenta.Substring(0, Len(Egresos)))
                    If Orden = Val(Egresos) And dtrCuentasHaber("saldo") <> 0 Then
                        CanAsientos = 1
                        ImporteH = dtrCuentasHaber("saldo")
                        TotalPasivo = TotalPasivo + ImporteH
                        MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, ImporteH, Comentario_Asiento, dtrCuentasHaber("codplancuenta"), 0, 1)
                    End If

                    ' This test runs independently of the Egresos test and reuses Orden cut to the
                    ' length of Egresos. An account matching both codes gets two credit lines.
                    If Orden = Val(Resultados) And dtrCuentasHaber("saldo") <> 0 Then
                        CanAsientos = 1
                        ImporteH = dtrCuentasHaber("saldo")
                        TotalPasivo = TotalPasivo + ImporteH
                        MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, ImporteH, Comentario_Asiento, dtrCuentasHaber("codplancuenta"), 0, 1)
                    End If
                End While
                ' Income debits minus expense credits. Income 400 and expenses 250 leave 150,
                ' which is credited to codCuenta, so debits 400 equal credits 250 + 150. A loss
                ' makes Saldo negative, and it is posted as a negative credit.
                Saldo = TotalActivo - TotalPasivo
                If Saldo <> 0 Then
                    CanAsientos = 1
                    MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, Saldo, Comentario_Asiento, codCuenta, 0, 1)
                End If
            Catch ex As Exception

            End Try

            ' Every assignment to CanAsientos above sets it to 1, so this loop saves one entry
            ' holding all the collected lines.
            For Fila = 1 To CanAsientos
                Try
                    ' On the first pass detAsiento2 may still be Nothing; the resulting exception
                    ' is caught and ignored, and the table is then recreated for this entry.
                    detAsiento2.Dispose()
                Catch ex As Exception

                End Try
                detAsiento2 = New DataTable
                MakeTable2()
                Cotizacion1 = Reemplazar(Cotizacion1, ".", ",")
                Cotizacion2 = Reemplazar(Cotizacion2, ".", ",")
                CrearDataTable(Fila, False, 0, 0, 0, 0, 0)
                numAsiento = sentAsientos.NuevoAsiento(EmpCodigo)
                ' The first element of GrabarAsiento's result is taken as the new entry's code,
                ' and 0 counts as failure. This call and the closing one pass 2 as the tenth
                ' argument; the reopening call passes 0.
                codASiento = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, Codigo_Centro_De_Costos, SucCodigo, numAsiento, EmpCodigo, Fecha_Asiento, Cotizacion1, Cotizacion2, 2, 1, 0, detAsiento2)(0)
                If codASiento = 0 Then
                    command.Transaction.Rollback("GenerarAsientoCancelacion")
                    Return ListaAsientos
                End If
                ' Stores the entry's NUMASIENTO, read back from ASIENTOS for the saved code,
                ' rather than the code itself.
                ListaAsientos(Fila) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", codASiento.ToString, EmpCodigo)
            Next
            command.Transaction.Commit()
            Return ListaAsientos
        Catch ex As Exception
            ' Only a SqlException from Rollback is caught here, and the list is returned in both
            ' branches. Any other exception type from Rollback leaves the method once Finally has
            ' run.
            Try
                command.Transaction.Rollback("GenerarAsientoCancelacion")
            Catch exx As SqlException
                If command.Transaction.Connection IsNot Nothing Then
                    Return ListaAsientos
                End If
            End Try
            Return ListaAsientos
        Finally
            cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Builds the closing entry. Liability and equity accounts with a credit balance are debited by
    ''' that amount, asset accounts with a debit balance are credited by theirs, and the difference
    ''' is debited to the CUENTARESULTADO account. With assets 1000, liabilities 600 and equity 300,
    ''' the lines are debits 600 and 300, a credit of 1000, and a 100 debit to that account.
    ''' </summary>
    Public Function GenerarAsientoCierre(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal fecini As String, ByVal fecfin As String, ByVal Fecha_Asiento As String, ByVal Comentario_Asiento As String, ByVal Comentario_Asiento2 As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String) As String()
        Dim codCuenta, codASiento, numAsiento, fila1 As Long
        Dim TotalDebe, TotalHaber, TotalActivo, TotalPasivo, ImporteH, ImporteD, Saldo, Saldo_C, TotalRes As Decimal
        Dim Cadena As String
        codCuenta = sentFuncion.Descripcion_Tabla("CUENTARESULTADO", "CONPARAMETRO", "CODEMPRESA", EmpCodigo.ToString, EmpCodigo)
        Cadena = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", codCuenta.ToString, EmpCodigo)
        Dim ListaAsientos(999999) As String
        cnn = New SqlConnection
        Dim BaseDatos As New BD.ABD
        cnn = BaseDatos.Abrir
        cnn2 = New SqlConnection
        Dim B As New BD.ABD
        cnn2 = B.Abrir

        Dim command As SqlCommand = cnn.CreateCommand()
        Dim transaction As SqlTransaction
        transaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientoCierre")
        command.Connection = cnn
        command.Transaction = transaction
        Try
            Dim dtrCuentasDebe As SqlDataReader
            Dim dtrCuentasHaber As SqlDataReader
            Dim Fila As Long
            Try
                MakeTable()
                CanAsientos = 1
                dtrCuentasDebe = LeerCuentasDebe(UsuCodigo, EmpCodigo.ToString, fecini, fecfin)
                While dtrCuentasDebe.Read()
                    OrdenCuenta = dtrCuentasDebe("NUMPLANCUENTA")
                    Orden = Val(OrdenCuenta.Substring(0, Len(Patrimonio)))
                    ' Equity is tested first, and only accounts that fail it are tested against
                    ' Pasivo, so an account matching both codes is posted once. Each test cuts the
                    ' prefix to the length of its own code.
                    If Orden = Val(Patrimonio) And dtrCuentasDebe("saldo") <> 0 Then
                        CanAsientos = 1
                        ImporteD = dtrCuentasDebe("saldo")
                        TotalDebe = TotalDebe + ImporteD
                        MakeDataSet(CanAsientos, "1010101001", "Juan Perez", ImporteD, 0, Comentario_Asiento2, dtrCuentasDebe("codplancuenta"), 0, 1)
                    Else
                        Orden = Val(OrdenCuenta.Substring(0, Len(Pasivo)))
                        If Orden = Val(Pasivo) And dtrCuentasDebe("saldo") <> 0 Then
                            CanAsientos = 1
                            ImporteD = dtrCuentasDebe("saldo")
                            TotalDebe = TotalDebe + ImporteD
                            MakeDataSet(CanAsientos, "1010101001", "Juan Perez", ImporteD, 0, Comentario_Asiento2, dtrCuentasDebe("codplancuenta"), 0, 1)
                        End If

                    End If
                End While
                dtrCuentasHaber = LeerCuentasHaber(UsuCodigo, EmpCodigo.ToString, fecini, fecfin)
                While dtrCuentasHaber.Read()
                    OrdenCuenta = dtrCuentasHaber("NUMPLANCUENTA")
                    ' From the debit-balance reader only asset accounts are taken; other
                    ' debit-balance accounts get no line in this entry.
                    Orden = Val(OrdenCuenta.Substring(0, Len(Activo)))
                    If Orden = Val(Activo) And dtrCuentasHaber("saldo") <> 0 Then
                        CanAsientos = 1
                        ImporteH = dtrCuentasHaber("saldo")
                        TotalRes = TotalRes + ImporteH
                        MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, ImporteH, Comentario_Asiento2, dtrCuentasHaber("codplancuenta"), 0, 1)
                    End If
                End While
                ' Asset credits minus liability and equity debits. When the credit balances exceed
                ' the assets, Saldo is negative and becomes a negative debit.
                Saldo = TotalRes - TotalDebe
                If Saldo <> 0 Then
                    CanAsientos = 1
                    MakeDataSet(CanAsientos, "1010101001", "Juan Perez", Saldo, 0, Comentario_Asiento2, codCuenta, 0, 1)
                End If
            Catch ex As Exception

            End Try

            ' CanAsientos is always 1 here too, so one closing entry is saved.
            For Fila = 1 To CanAsientos
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception

                End Try
                detAsiento2 = New DataTable
                MakeTable2()
                Cotizacion1 = Reemplazar(Cotizacion1, ".", ",")
                Cotizacion2 = Reemplazar(Cotizacion2, ".", ",")
                CrearDataTable(Fila, False, 0, 0, 0, 0, 0)
                numAsiento = sentAsientos.NuevoAsiento(EmpCodigo)
                codASiento = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, Codigo_Centro_De_Costos, SucCodigo, numAsiento, EmpCodigo, Fecha_Asiento, Cotizacion1, Cotizacion2, 2, 1, 0, detAsiento2)(0)
                ' A zero code rolls back and returns before slot Fila is filled.
                If codASiento = 0 Then
                    command.Transaction.Rollback("GenerarAsientoCierre")
                    Return ListaAsientos
                End If
                ListaAsientos(Fila) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", codASiento.ToString, EmpCodigo)
            Next
            command.Transaction.Commit()
            Return ListaAsientos
        Catch ex As Exception
            Try
                command.Transaction.Rollback("GenerarAsientoCierre")
            Catch exx As SqlException
                If command.Transaction.Connection IsNot Nothing Then
                    Return ListaAsientos
                End If
            End Try
            Return ListaAsientos
        Finally
            cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the credit-balance reader over every entry in the range, including entries whose
    ''' marcacierre is 2.
    ''' </summary>
    Public Function LeerCuentasDebe(ByVal UsuCodigo As Long, ByVal EmpCodigo As String, fecini As String, fecfin As String) As SqlDataReader
        Return ConsultarCuentasDebe(EmpCodigo, fecini, fecfin, False)
    End Function

    ''' <summary>
    ''' Sums debits and credits per account over the company's entries dated between fecini and
    ''' fecfin, with saldo as haber minus debe, so credit balances come out positive. With SinCierre
    ''' set, entries whose marcacierre is 2 are left out. The reader comes back open on a new
    ''' connection that is also stored in cnn, and rows are ordered by codplancuenta.
    ''' </summary>
    Private Function ConsultarCuentasDebe(ByVal EmpCodigo As String, fecini As String, fecfin As String, ByVal SinCierre As Boolean) As SqlDataReader
        Dim BaseDatos As New BD.ABD
        cnn = BaseDatos.Abrir
        sql = ""
        sql = "select d.codplancuenta, p.numplancuenta, p.desplancuenta," +
        " sum(d.ImporteD) as debe, sum(d.ImporteH) as haber, sum(d.ImporteH-d.ImporteD) as saldo " +
        " from detasiento d, asientos a, plancuentas p" +
        " where a.codasiento = d.codasiento and a.codempresa = @codempresa " + If(SinCierre, " and A.marcacierre <> 2 ", "") + " and" +
        " d.codplancuenta = p.codplancuenta AND a.fechaasiento between @fecini and @fecfin " +
        " group by d.codplancuenta, p.numplancuenta, p.desplancuenta " +
        " order by d.codplancuenta, p.numplancuenta, p.desplancuenta "
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@codempresa", EmpCodigo)
            cmd.Parameters.AddWithValue("@fecini", fecini)
            cmd.Parameters.AddWithValue("@fecfin", fecfin)
            dr = cmd.ExecuteReader()
        Finally
        End Try
        Return dr
    End Function
    ''' <summary>
    ''' Returns the debit-balance reader over every entry in the range, including entries whose
    ''' marcacierre is 2.
    ''' </summary>
    Public Function LeerCuentasHaber(ByVal UsuCodigo As Long, ByVal EmpCodigo As String, fecini As String, fecfin As String) As SqlDataReader
        Return ConsultarCuentasHaber(EmpCodigo, fecini, fecfin, False)
    End Function

    ''' <summary>
    ''' Same grouping as ConsultarCuentasDebe, but saldo is debe minus haber. The Orden column pads
    ''' account numbers of length 1, 3, 5, 7 or 10 with zeros to 13 characters, so 101 becomes
    ''' 1010000000000 and 10101 becomes 1010100000000, and rows sort by that. Any other length gives
    ''' NULL, which sorts first.
    ''' </summary>
    Private Function ConsultarCuentasHaber(ByVal EmpCodigo As String, fecini As String, fecfin As String, ByVal SinCierre As Boolean) As SqlDataReader
        Dim BaseDatos As New BD.ABD
        cnn = BaseDatos.Abrir
        sql = ""
        sql = "select d.codplancuenta, p.numplancuenta, p.desplancuenta," +
        " sum(d.ImporteD) as debe, sum(d.ImporteH) as haber, sum(d.ImporteD-d.ImporteH) as saldo,  " +
        " case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Orden" +
        " from detasiento d, asientos a, plancuentas p" +
        " where a.codasiento = d.codasiento and a.codempresa = @codempresa " + If(SinCierre, " and A.marcacierre <> 2 ", "") + " and" +
        " d.codplancuenta = p.codplancuenta AND a.fechaasiento between @fecini and @fecfin " +
        " group by d.codplancuenta, p.numplancuenta, p.desplancuenta " +
        " order by Orden, p.numplancuenta, d.codplancuenta, p.desplancuenta "

        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@codempresa", EmpCodigo)
            cmd.Parameters.AddWithValue("@fecini", fecini)
            cmd.Parameters.AddWithValue("@fecfin", fecfin)
            dr = cmd.ExecuteReader()
        Finally
        End Try
        Return dr
    End Function

    ''' <summary>
    ''' Builds the reopening entry with debits and credits in the opposite columns from the closing
    ''' entry. Assets with a debit balance are debited, equity and liabilities with a credit balance
    ''' are credited, and the difference is credited to CUENTARESULTADO. With assets 1000,
    ''' liabilities 600 and equity 300, the 100 difference is credited, giving debits 1000 against
    ''' credits 600 + 300 + 100. The query helpers are called with SinCierre True, so entries marked
    ''' marcacierre 2 do not count.
    ''' </summary>
    Public Function GenerarAsientoReapertura(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal fecini As String, ByVal fecfin As String, ByVal Fecha_Asiento As String, ByVal Comentario_Asiento As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String) As String()
        Dim codCuenta, codASiento, numAsiento, fila1 As Long
        Dim TotalDebe, TotalHaber, TotalActivo, TotalPasivo, ImporteH, ImporteD, Saldo, Saldo_C As Decimal
        Dim Cadena As String
        codCuenta = sentFuncion.Descripcion_Tabla("CUENTARESULTADO", "CONPARAMETRO", "CODEMPRESA", EmpCodigo.ToString, EmpCodigo)
        Cadena = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", codCuenta.ToString, EmpCodigo)
        Dim ListaAsientos(999999) As String
        cnn = New SqlConnection
        Dim BaseDatos As New BD.ABD
        cnn = BaseDatos.Abrir
        cnn2 = New SqlConnection
        Dim B As New BD.ABD
        cnn2 = B.Abrir

        Dim command As SqlCommand = cnn.CreateCommand()
        Dim transaction As SqlTransaction
        transaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientoReapertura")
        command.Connection = cnn
        command.Transaction = transaction
        Try
            Dim dtrCuentasDebe As SqlDataReader
            Dim dtrCuentasHaber As SqlDataReader
            Dim Fila As Long
            Try
                MakeTable()
                CanAsientos = 1
                ' Here the debit-balance reader is read before the credit-balance one, the
                ' opposite of the other two builders.
                dtrCuentasHaber = ConsultarCuentasHaber(EmpCodigo.ToString, fecini, fecfin, True)
                While dtrCuentasHaber.Read()
                    OrdenCuenta = dtrCuentasHaber("NUMPLANCUENTA")
                    Orden = Val(OrdenCuenta.Substring(0, Len(Activo)))
                    If Orden = Val(Activo) And dtrCuentasHaber("saldo") <> 0 Then
                        ImporteD = dtrCuentasHaber("saldo")
                        TotalActivo = TotalActivo + ImporteD
                        MakeDataSet(CanAsientos, "1010101001", "Juan Perez", ImporteD, 0, Comentario_Asiento, dtrCuentasHaber("codplancuenta"), 0, 1)
                    End If
                End While
                dtrCuentasDebe = ConsultarCuentasDebe(EmpCodigo.ToString, fecini, fecfin, True)
                While dtrCuentasDebe.Read()
                    OrdenCuenta = dtrCuentasDebe("NUMPLANCUENTA")
                    Orden = Val(OrdenCuenta.Substring(0, Len(Patrimonio)))
                    ' As in closing, an account matching Patrimonio is not tested against Pasivo,
                    ' so it gets a single credit line.
                    If Orden = Val(Patrimonio) And dtrCuentasDebe("saldo") <> 0 Then
                        ImporteH = dtrCuentasDebe("saldo")
                        TotalPasivo = TotalPasivo + ImporteH
                        MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, ImporteH, Comentario_Asiento, dtrCuentasDebe("codplancuenta"), 0, 1)
                    Else
                        Orden = Val(OrdenCuenta.Substring(0, Len(Pasivo)))
                        If Orden = Val(Pasivo) And dtrCuentasDebe("saldo") <> 0 Then
                            ImporteH = dtrCuentasDebe("saldo")
                            TotalPasivo = TotalPasivo + ImporteH
                            MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, ImporteH, Comentario_Asiento, dtrCuentasDebe("codplancuenta"), 0, 1)
                        End If
                    End If
                End While
                ' Asset debits minus liability and equity credits, credited to codCuenta. A
                ' negative result is posted as a negative credit.
                Saldo = TotalActivo - TotalPasivo
                If Saldo <> 0 Then
                    MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, Saldo, Comentario_Asiento, codCuenta, 0, 1)
                End If
            Catch ex As Exception
            End Try

            For Fila = 1 To CanAsientos
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception
                End Try
                detAsiento2 = New DataTable
                MakeTable2()
                Cotizacion1 = Reemplazar(Cotizacion1, ".", ",")
                Cotizacion2 = Reemplazar(Cotizacion2, ".", ",")

                CrearDataTable(Fila, False, 0, 0, 0, 0, 0)
                numAsiento = sentAsientos.NuevoAsiento(EmpCodigo)
                ' Passes 0 where the cancellation and closing builders pass 2; the rest of the
                ' call matches theirs.
                codASiento = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, Codigo_Centro_De_Costos, SucCodigo, numAsiento, EmpCodigo, Fecha_Asiento, Cotizacion1, Cotizacion2, 0, 1, 0, detAsiento2)(0)
                If codASiento = 0 Then
                    command.Transaction.Rollback("GenerarAsientoReapertura")
                    Return ListaAsientos
                End If
                ListaAsientos(Fila) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", codASiento.ToString, EmpCodigo)
            Next
            command.Transaction.Commit()
            Return ListaAsientos
        Catch ex As Exception
            Try
                command.Transaction.Rollback("GenerarAsientoReapertura")
            Catch exx As SqlException
                If command.Transaction.Connection IsNot Nothing Then
                    Return ListaAsientos
                End If
            End Try
            Return ListaAsientos
        Finally
            cnn.Close()
        End Try

    End Function

#End Region
End Class
