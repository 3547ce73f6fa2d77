' Builds a closing journal entry and a reopening entry from per-account balances over a date
' range, and saves each one through sentAsientos while a transaction is open on cnn. Both
' generators read summed balances from LeerCuentasDebe and LeerCuentasHaber. They keep only
' accounts whose number starts with the Activo, Pasivo or Patrimonio prefix passed in, and queue
' one line per nonzero balance with MakeDataSet. The difference between the two sides goes to the
' company's result account so the entry balances. MakeTable2 and CrearDataTable then turn the
' queued lines into detAsiento2 for GrabarAsiento, and the returned array carries the saved entry
' numbers.
Imports Funcion.Cadenas
Imports BD.ABD
Imports System.Data.SqlClient


Partial Public Class Generar


    ''' <summary>
    ''' Returns an array whose slot 1 holds the saved entry's NUMASIENTO after a commit; slot 0 is
    ''' never written. On any failure the array is returned with no slot filled, so callers must
    ''' check slot 1 rather than expect an exception.
    ''' </summary>
    Public Function GenerarAsientoCierre(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal fecini As String, ByVal fecfin As String, ByVal Fecha_Asiento As String, _
                                ByVal Comentario_Asiento As String, ByVal Comentario_Asiento2 As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As String, _
                                ByVal Cotizacion2 As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, ByVal Egresos As String, _
                                ByVal Resultados As String, ByVal Patrimonio As String) As String()

        Dim SaldoDebe, SaldoHaber As Decimal
        Dim CuentaResultado As Long
        Dim DesCuentaResultado As String

        ' Reads the result account code from CONPARAMETRO for this company, then its description
        ' from PLANCUENTAS. The code receives the balancing difference further down.
        CuentaResultado = sentFuncion.Descripcion_Tabla("CUENTARESULTADO", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        DesCuentaResultado = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", CuentaResultado, EmpCodigo)

        ' The loop below fills indexes 1 to CanAsientos. CanAsientos is only ever set to 1 in this
        ' method, so one entry at most is saved.
        Dim AsienTemp(999999) As String

        cnn = New SqlConnection
        Dim CodAsiento, CodAsientoTemp As Long
        Dim ABD As BD.ABD
        ABD = New BD.ABD
        cnn = ABD.Abrir

        cnn2 = New SqlConnection
        ABD = New BD.ABD
        cnn2 = ABD.Abrir

        Dim cmd As SqlCommand = cnn.CreateCommand()
        Dim transaction As SqlTransaction

        ' The transaction name is reused by both Rollback calls below.
        transaction = cnn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "GenerarAsientoCierre")
        cmd.Connection = cnn
        cmd.Transaction = transaction

        Dim i As Long
        Dim dr, dr2 As SqlDataReader
        Dim SaldoCuentaD, SaldoCuentaH, DeHa As Decimal

        Try

            Try

                ' MakeTable must run before any MakeDataSet call, because it prepares the table
                ' that the lines are queued into.
                MakeTable()
                CanAsientos = 1

                dr = LeerCuentasDebe(UsuCodigo, EmpCodigo, fecini, fecfin)
                While dr.Read

                    OrdenCuenta = dr("NUMPLANCUENTA")
                    ' Compares the leading digits of the account number with the Patrimonio
                    ' prefix. For example, prefix "3" and account "3010" give Val("3") = 3, which
                    ' matches. An account number shorter than the prefix makes Substring throw,
                    ' which ends in the outer Catch with nothing saved.
                    Orden = Val(OrdenCuenta.Substring(0, Len(Patrimonio)))
                    ' LeerCuentasDebe returns saldo as haber minus debe. Equity and liability
                    ' accounts, which carry credit balances, therefore come through as positive
                    ' amounts.
                    If Orden = Val(Patrimonio) And dr("saldo") <> 0 Then

                        CanAsientos = 1
                        SaldoCuentaH = dr("saldo")
                        SaldoDebe = SaldoDebe + SaldoCuentaH

                        ' The balance goes on the debit side, so the closing entry cancels the
                        ' account's credit balance. SaldoDebe keeps the running total for the
                        ' balancing line.
                        MakeDataSet(CanAsientos, "1010101001", "Marta Rivas", SaldoCuentaH, "0", Comentario_Asiento2, dr("codplancuenta"), 1)
                    Else
                        ' Checked only when the account is not equity, so an account matching both
                        ' prefixes is posted once.
                        Orden = Val(OrdenCuenta.Substring(0, Len(Pasivo)))

                        If Orden = Val(Pasivo) And dr("saldo") <> 0 Then

                            CanAsientos = 1
                            SaldoCuentaH = dr("saldo")
                            SaldoDebe = SaldoDebe + SaldoCuentaH

                            MakeDataSet(CanAsientos, "1010101001", "Marta Rivas", SaldoCuentaH, "0", Comentario_Asiento2, dr("codplancuenta"), 1)
                        End If
                    End If
                End While

                ' In this reader saldo is debe minus haber. Asset balances come through positive
                ' and are posted on the credit side to cancel them.
                dr2 = LeerCuentasHaber(UsuCodigo, EmpCodigo, fecini, fecfin)
                While dr2.Read

                    OrdenCuenta = dr2("NUMPLANCUENTA")
                    Orden = Val(OrdenCuenta.Substring(0, Len(Activo)))
                    If Orden = Val(Activo) And dr2("saldo") <> 0 Then

                        CanAsientos = 1
                        SaldoCuentaD = dr2("saldo")

                        SaldoHaber = SaldoHaber + SaldoCuentaD

                        MakeDataSet(CanAsientos, "1010101001", "Marta Rivas", "0", SaldoCuentaD, Comentario_Asiento2, dr2("codplancuenta"), 1)
                    End If
                End While

                ' Worked example: assets 1000 credited and liabilities 600 debited give DeHa =
                ' 1000 - 600 = 400.
                DeHa = SaldoHaber - SaldoDebe

                If DeHa <> 0 Then

                    CanAsientos = 1
                    ' The difference is always placed in the debit column of the result account. A
                    ' negative DeHa is therefore posted as a negative debit rather than moved to
                    ' the credit column.
                    MakeDataSet(CanAsientos, "1010101001", "Marta Rivas", DeHa, "0", Comentario_Asiento2, CuentaResultado, 1)

                End If
            Catch ex As Exception
                ' Rethrows so the outer Catch rolls back and returns the empty array.
                Throw
            End Try

            'GRABAR ASIENTOS EN DB
            For i = 1 To CanAsientos
                ' detAsiento2 may not exist yet on the first pass, so any error from Dispose is
                ' ignored before a fresh table is built.
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception
                End Try
                detAsiento2 = New DataTable
                MakeTable2()

                ' Swaps the decimal point for a comma, for example "1.25" becomes "1,25".
                ' Repeating this on later passes changes nothing more.
                Cotizacion1 = Funcion.Cadenas.Reemplazar(Cotizacion1, ".", ",")
                Cotizacion2 = Funcion.Cadenas.Reemplazar(Cotizacion2, ".", ",")
                ' Fills the fresh detAsiento2 with the lines queued for entry number i.
                CrearDataTable(i)

                CodAsientoTemp = sentAsientos.NuevoAsiento(EmpCodigo)
                ' GrabarAsiento returns an array, and its first element is taken as the new entry
                ' code. The closing entry passes 2 in the tenth position, while the reopening
                ' entry passes 0.
                CodAsiento = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, Codigo_Centro_De_Costos, SucCodigo, CodAsientoTemp, EmpCodigo, Fecha_Asiento, Cotizacion1, Cotizacion2, 2, 1, 0, detAsiento2)(0)
                ' A code of 0 is treated as a failed save, so the whole transaction is undone.
                If CodAsiento = 0 Then
                    transaction.Rollback("GenerarAsientoCierre")
                    Return AsienTemp
                End If
                ' Stores the readable entry number, not the internal code, for the caller.
                AsienTemp(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", CodAsiento, EmpCodigo)

            Next

            ' The commit happens only after every entry in the loop has saved with a nonzero code.
            transaction.Commit()
            Return AsienTemp

        Catch ex As Exception
            ' Rollback can itself fail, for example when the connection is already broken. That
            ' SqlException is swallowed, and the same empty array is returned on both paths.
            Try
                transaction.Rollback("GenerarAsientoCierre")
            Catch ex2 As SqlException
                If transaction.Connection IsNot Nothing Then
                    Return AsienTemp
                End If
            End Try

            Return AsienTemp

        Finally
            ' Closing each reader also closes its own connection, because both were opened with
            ' CloseConnection.
            cnn.Close()
            cnn2.Close()
            If dr IsNot Nothing Then dr.Close()
            If dr2 IsNot Nothing Then dr2.Close()

        End Try
    End Function

    ''' <summary>
    ''' Public form that always includes entries of every marcacierre value.
    ''' </summary>
    Public Function LeerCuentasDebe(ByVal UsuCodigo As Long, ByVal EmpCodigo As String, ByVal fecini As String, ByVal fecfin As String) As SqlDataReader
        Return LeerCuentasDebe(UsuCodigo, EmpCodigo, fecini, fecfin, False)
    End Function

    ''' <summary>
    ''' Returns one row per account for the entries dated between fecini and fecfin, with saldo =
    ''' sum(ImporteH - ImporteD). When SinCierre is true, entries with marcacierre 2 are excluded.
    ''' The reader is left open, and closing it releases cnnLectura.
    ''' </summary>
    Private Function LeerCuentasDebe(ByVal UsuCodigo As Long, ByVal EmpCodigo As String, ByVal fecini As String, ByVal fecfin As String, ByVal SinCierre As Boolean) As SqlDataReader

        Dim ABD As BD.ABD
        ABD = New BD.ABD
        Dim cnnLectura As SqlConnection = ABD.Abrir
        sql = ""

        ' Only the marcacierre filter is concatenated into the text. Company and dates travel as
        ' parameters.
        sql = "select d.codplancuenta, p.numplancuenta, p.desplancuenta, " & _
                    "sum(d.ImporteD) as debe, sum(d.ImporteH) as haber, sum(d.ImporteH-d.ImporteD) as saldo " & _
                    " from detasiento d, asientos a, plancuentas p where a.codasiento = d.codasiento and a.codempresa = @empcodigo " & If(SinCierre, " and A.marcacierre <> 2 ", "") & " and d.codplancuenta = p.codplancuenta AND a.fechaasiento between @fecini and @fecfin " & _
                    " group by d.codplancuenta, p.numplancuenta, p.desplancuenta " & _
                    " order by d.codplancuenta, p.numplancuenta, p.desplancuenta "

        Try

            cmd = New SqlCommand(sql, cnnLectura)
            ' A null string argument becomes an empty string, so the parameter is never sent
            ' without a value.
            cmd.Parameters.AddWithValue("@empcodigo", If(EmpCodigo, ""))
            cmd.Parameters.AddWithValue("@fecini", If(fecini, ""))
            cmd.Parameters.AddWithValue("@fecfin", If(fecfin, ""))
            dr = cmd.ExecuteReader(System.Data.CommandBehavior.CloseConnection)

        Finally

        End Try

        Return dr

    End Function
    ''' <summary>
    ''' Public form that always includes entries of every marcacierre value.
    ''' </summary>
    Public Function LeerCuentasHaber(ByVal UsuCodigo As Long, ByVal EmpCodigo As String, ByVal fecini As String, ByVal fecfin As String) As SqlDataReader
        Return LeerCuentasHaber(UsuCodigo, EmpCodigo, fecini, fecfin, False)
    End Function

    Private Function LeerCuentasHaber(ByVal UsuCodigo As Long, ByVal EmpCodigo As String, ByVal fecini As String, ByVal fecfin As String, ByVal SinCierre As Boolean) As SqlDataReader

        Dim ABD As BD.ABD
        ABD = New BD.ABD
        Dim cnnLectura As SqlConnection = ABD.Abrir
        sql = ""

        ' Orden pads the account number to 13 characters based on its length, so parents sort
        ' before their children. For example, "1" becomes "1000000000000" and "101" becomes
        ' "1010000000000". Any other length yields NULL, and SQL Server sorts those rows first.
        ' Here saldo is debe minus haber.
        sql = "select d.codplancuenta, p.numplancuenta, p.desplancuenta, " & _
                            "sum(d.ImporteD) as debe, sum(d.ImporteH) as haber, sum(d.ImporteD-d.ImporteH) as saldo, " & _
                            "  case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' " & _
                            "when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' " & _
                            "when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' " & _
                            "when 7 then cast(p.numplancuenta as varchar(18)) + '000000' " & _
                            "when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Orden " & _
                            "from detasiento d, asientos a, plancuentas p where a.codasiento = d.codasiento and a.codempresa = @empcodigo " & If(SinCierre, " and A.marcacierre <> 2 ", "") & " and d.codplancuenta = p.codplancuenta AND a.fechaasiento between @fecini and @fecfin " & _
                            " group by d.codplancuenta, p.numplancuenta, p.desplancuenta " & _
                            " order by Orden, p.numplancuenta, d.codplancuenta, p.desplancuenta "

        Try

            cmd = New SqlCommand(sql, cnnLectura)
            cmd.Parameters.AddWithValue("@empcodigo", If(EmpCodigo, ""))
            cmd.Parameters.AddWithValue("@fecini", If(fecini, ""))
            cmd.Parameters.AddWithValue("@fecfin", If(fecfin, ""))
            ' The result is written to the class-level dr field, the same way the sql and cmd
            ' fields are written above.
            dr = cmd.ExecuteReader(System.Data.CommandBehavior.CloseConnection)

        Finally

        End Try

        Return dr

    End Function

    ''' <summary>
    ''' Mirrors GenerarAsientoCierre with the sides swapped, to restore the balances the closing
    ''' entry cancelled. It has no second comment parameter, and Comentario_Asiento is used on every
    ''' line.
    ''' </summary>
    Public Function GenerarAsientoReapertura(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal fecini As String, ByVal fecfin As String, ByVal Fecha_Asiento As String, _
                              ByVal Comentario_Asiento As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As String, _
                              ByVal Cotizacion2 As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, _
                              ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String) As String()

        Dim SaldoDebe, SaldoHaber As Decimal
        Dim CuentaResultado As Long
        Dim DesCuentaResultado As String

        CuentaResultado = sentFuncion.Descripcion_Tabla("CUENTARESULTADO", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        DesCuentaResultado = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", CuentaResultado, EmpCodigo)

        Dim AsienTemp(999999) As String

        cnn = New SqlConnection
        Dim CodAsiento, CodAsientoTemp As Long
        Dim ABD As BD.ABD
        ABD = New BD.ABD
        cnn = ABD.Abrir

        cnn2 = New SqlConnection
        ABD = New BD.ABD
        cnn2 = ABD.Abrir


        Dim cmd As SqlCommand = cnn.CreateCommand()
        Dim transaction As SqlTransaction

        transaction = cnn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "GenerarAsientoReapertura")
        cmd.Connection = cnn
        cmd.Transaction = transaction

        Dim i As Long
        Dim dr, dr2 As SqlDataReader
        Dim SaldoCuentaD, SaldoCuentaH, DeHa As Decimal

        Try

            Try

                MakeTable()
                CanAsientos = 1

                ' True excludes entries with marcacierre 2 from the balances read.
                dr2 = LeerCuentasHaber(UsuCodigo, EmpCodigo, fecini, fecfin, True)
                While dr2.Read

                    OrdenCuenta = dr2("NUMPLANCUENTA")
                    Orden = Val(OrdenCuenta.Substring(0, Len(Activo)))
                    ' Asset balances return to the debit side. Unlike the closing routine,
                    ' CanAsientos is not reset inside the loops.
                    If Orden = Val(Activo) And dr2("saldo") <> 0 Then

                        SaldoCuentaD = dr2("saldo")
                        SaldoDebe = SaldoDebe + SaldoCuentaD

                        MakeDataSet(CanAsientos, "1010101001", "Marta Rivas", SaldoCuentaD, "0", Comentario_Asiento, dr2("codplancuenta"), 1)

                    End If
                End While

                dr = LeerCuentasDebe(UsuCodigo, EmpCodigo, fecini, fecfin, True)
                While dr.Read

                    OrdenCuenta = dr("NUMPLANCUENTA")
                    Orden = Val(OrdenCuenta.Substring(0, Len(Patrimonio)))

                    ' Equity and liability balances return to the credit side, accumulated in
                    ' SaldoHaber.
                    If Orden = Val(Patrimonio) And dr("saldo") <> 0 Then

                        SaldoCuentaH = dr("saldo")
                        SaldoHaber = SaldoHaber + SaldoCuentaH

                        MakeDataSet(CanAsientos, "1010101001", "Marta Rivas", "0", SaldoCuentaH, Comentario_Asiento, dr("codplancuenta"), 1)

                    Else

                        Orden = Val(OrdenCuenta.Substring(0, Len(Pasivo)))

                        If Orden = Val(Pasivo) And dr("saldo") <> 0 Then

                            SaldoCuentaH = dr("saldo")
                            SaldoHaber = SaldoHaber + SaldoCuentaH

                            MakeDataSet(CanAsientos, "1010101001", "Marta Rivas", "0", SaldoCuentaH, Comentario_Asiento, dr("codplancuenta"), 1)

                        End If
                    End If
                End While


                ' Worked example: assets 1000 debited and liabilities 600 credited give DeHa =
                ' 1000 - 600 = 400.
                DeHa = SaldoDebe - SaldoHaber

                If DeHa <> 0 Then

                    ' The difference is always placed in the credit column of the result account,
                    ' the reverse of the closing entry.
                    MakeDataSet(CanAsientos, "1010101001", "Marta Rivas", "0", DeHa, Comentario_Asiento, CuentaResultado, 1)

                End If

            Catch ex As Exception
                Throw
            End Try

            'GRABAR ASIENTOS EN DB
            For i = 1 To CanAsientos
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception
                End Try
                detAsiento2 = New DataTable
                MakeTable2()

                Cotizacion1 = Funcion.Cadenas.Reemplazar(Cotizacion1, ".", ",")
                Cotizacion2 = Funcion.Cadenas.Reemplazar(Cotizacion2, ".", ",")
                CrearDataTable(i)

                CodAsientoTemp = sentAsientos.NuevoAsiento(EmpCodigo)
                ' Same call as in the closing routine, except that 0 is passed in the tenth
                ' position instead of 2.
                CodAsiento = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, Codigo_Centro_De_Costos, SucCodigo, CodAsientoTemp, EmpCodigo, Fecha_Asiento, Cotizacion1, Cotizacion2, 0, 1, 0, detAsiento2)(0)
                If CodAsiento = 0 Then
                    transaction.Rollback("GenerarAsientoReapertura")
                    Return AsienTemp
                End If
                AsienTemp(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", CodAsiento, EmpCodigo)

            Next

            transaction.Commit()
            Return AsienTemp

        Catch ex As Exception
            Try
                transaction.Rollback("GenerarAsientoReapertura")
            Catch ex2 As SqlException
                If transaction.Connection IsNot Nothing Then
                    Return AsienTemp
                End If
            End Try

            Return AsienTemp

        Finally
            ' cnn2 is opened at the start but never used for a command; it is only closed here.
            cnn.Close()
            cnn2.Close()
            If dr IsNot Nothing Then dr.Close()
            If dr2 IsNot Nothing Then dr2.Close()

        End Try
    End Function


End Class
