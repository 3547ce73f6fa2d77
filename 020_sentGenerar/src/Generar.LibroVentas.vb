' Turns a company's sales ledger into accounting journal entries and saves them inside one
' transaction. The ledger rows can be limited to a range of receipt dates, a range of receipt
' numbers and, optionally, one client. Debit-side rows are read first and split into entries by
' whichever grouping flags are set (cost centre, receipt type, currency, exchange rates).
' Credit-side rows are then read and split the same way, and both sides add their lines through
' MakeDataSet. detAsiento3 links each sale code to its entry number, and every entry number is
' then saved through sentAsientos and passed to UpdateVentas. The class-level fields cnn, cnn2,
' cmd, dr, sql and CanAsientos are shared by these steps, and ControlarCuentasIVA separately
' checks that the VAT codes have both of their accounts set.
Imports System.Data.SqlClient

Partial Public Class Generar

#Region "Atributos"

#End Region

#Region "Asientos con indicador en Comprobante - Nuevo Diseño - Ventas"

    ''' <summary>
    ''' Función que procesa ventas, se usa para procesar un mes o menos.
    ''' </summary>
    ''' <param name="UsuCodigo">Código de usuario. </param>
    ''' <param name="EmpCodigo">Código de empresa. </param>
    ''' <param name="SucCodigo">Código de sucursal. </param>
    ''' <param name="Fecha_Comprobante_Desde">Fecha de comprobante inicio a procesar. </param>
    ''' <param name="Fecha_Comprobante_Hasta">Fecha de comprobante fin a procesar. </param>
    ''' <param name="Numero_Comprobante_Desde">Número de comprobante inicio a procesar. </param>
    ''' <param name="Numero_Comprobante_Hasta">Número de comprobante fin a procesar. </param>
    ''' <param name="Codigo_Cliente">Código del cliente a procesar. </param>
    ''' <param name="Fecha_Asiento">Fecha del asiento. </param>
    ''' <param name="Comentario_Asiento">Comentario del asiento. </param>
    ''' <param name="Codigo_Centro_De_Costos">Código del centro de costos. </param>
    ''' <param name="Codigo_De_Moneda">Código de la moneda. </param>
    ''' <returns>Array de string. </returns>
    Public Function GenerarAsientosLibroVentas(UsuCodigo As Long, EmpCodigo As Long, SucCodigo As Long, Fecha_Comprobante_Desde As String, Fecha_Comprobante_Hasta As String, Numero_Comprobante_Desde As Long, Numero_Comprobante_Hasta As Long, Codigo_Cliente As Long, Fecha_Asiento As String, Comentario_Asiento As String, Codigo_Centro_De_Costos As Long, Codigo_De_Moneda As Long, Cotizacion1 As Decimal, Cotizacion2 As Decimal, Todos As Boolean, agruparCC As Boolean, agruparTC As Boolean, agruparM As Boolean, agruparFC As Boolean) As String()

        Dim codigo_iva As Long
        ' Credit account for VAT, read from the company's CONPARAMETRO row; every debit-side group
        ' credits its summed VAT to this account.
        Dim codigo_cuenta_iva As Long = sentFuncion.Descripcion_Tabla("CUENTAIVAHABER", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim desc As String = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", codigo_cuenta_iva, EmpCodigo)
        Dim IvaD As Decimal
        Dim IvaH As Decimal
        ' Slots 1 to CanAsientos receive the saved entry numbers and slot 0 is never filled; an
        ' early return hands back whatever slots are filled so far.
        Dim asientos(999999) As String
        cnn = New SqlConnection
        Dim AccesoBD As New BD.ABD
        cnn = AccesoBD.Abrir()
        Dim cnnAsiento As SqlConnection = cnn
        ' cnn2 is a separate connection, so the CONVENTAS lookups for each group run outside the
        ' transaction opened on cnn.
        cnn2 = New SqlConnection
        AccesoBD = New BD.ABD
        cnn2 = AccesoBD.Abrir()
        Dim cmd As SqlCommand = cnn.CreateCommand
        Dim sqlT As SqlTransaction
        ' The transaction is named so that both Rollback calls can refer to it by the same name.
        sqlT = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientosLibroVentas")
        cmd.Connection = cnn
        cmd.Transaction = sqlT
        Dim cod_moneda As Long
        Dim Cotizacion_1 As Decimal
        Dim Cotizacion_2 As Decimal
        Dim codigo_cuenta As Long
        Dim codigo_centro As Long
        Dim Debe As Decimal
        Dim Haber As Decimal
        Dim linea As Long
        Dim numeroAsiento As Long
        Dim codAsiento As Long
        Dim rdr, rdr2 As SqlDataReader
        Dim centro, comprobante As String
        Dim moneda, cotiza1, cotiza2, cuentaAnterior As String
        Try
            Try
                MakeTable()
                ' Groups are found by comparing each row with the previous one, so rows of one
                ' group, and of one account within it, must arrive next to each other.
                rdr = LeerLibroVentasDebe(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Cliente, Todos, agruparCC, agruparTC, agruparM, agruparFC)
                Try
                    ' Any earlier detAsiento3 is disposed in a guarded block, so a table that was
                    ' never created does not stop the run.
                    detAsiento3.Dispose()
                Catch ex As Exception
                End Try

                detAsiento3 = New DataTable
                MakeTable3()
                While rdr.Read()
                    ' And binds tighter than Or, so a field only starts a new entry when its
                    ' grouping flag is set. The first row always starts one, so with no flag set
                    ' every row goes into a single entry.
                    If CanAsientos = 0 Or centro <> dr("CODCENTRO") And agruparCC = True Or comprobante <> dr("CODCOMPROBANTE") And agruparTC = True Or moneda <> dr("CODMONEDA") And agruparM = True Or cotiza1 <> dr("Cotizacion1") And agruparFC = True Or cotiza2 <> dr("Cotizacion2") And agruparFC = True Then
                        ' A new group is starting, so the previous group's pending debit total and
                        ' its VAT credit are written under the old CanAsientos value. On the first
                        ' row both totals are 0, so nothing is written.
                        If Debe <> 0 Then
                            MakeDataSet(CanAsientos, "1010101001", "Juan Perez", Debe, 0, Comentario_Asiento, cuentaAnterior, 1)
                            Debe = 0
                            cuentaAnterior = dr("CUENTAD")
                        End If
                        If IvaD <> 0 Then

                            MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, IvaD, Comentario_Asiento, codigo_cuenta_iva, 1)
                            IvaD = 0
                        End If
                        ' The new group's keys are kept as strings for the comparisons on the
                        ' following rows.
                        centro = dr("CODCENTRO")
                        comprobante = dr("CODCOMPROBANTE")
                        moneda = dr("CODMONEDA")
                        cotiza1 = dr("Cotizacion1")
                        cotiza2 = dr("Cotizacion2")
                        cuentaAnterior = dr("CUENTAD")

                        ' Entry numbers run 1, 2, 3… in the order the groups appear.
                        CanAsientos = CanAsientos + 1

                        ''controla fecha
                        sql = "SELECT CV.CODCONVENTAS FROM CONVENTAS CV  WHERE CV.ACCION <> 2 AND CV.ACCION <> 1 AND CV.CODIVA IS NOT NULL AND CV.CODASIENTO IS NULL AND CV.CUENTAD IS NOT NULL and CV.CODEMPRESA = " & EmpCodigo & " "
                        If agruparCC = True Then
                            sql = sql & " AND CV.CODCENTRO = " & centro & " "
                        End If
                        If agruparTC = True Then
                            sql = sql & " AND CV.CODCOMPROBANTE = " & comprobante & " "
                        End If
                        If agruparM = True Then
                            sql = sql & " AND CV.CODMONEDA = " & moneda & " "
                        End If
                        If agruparFC = True Then
                            ' Decimal commas become dots for the SQL literal, e.g. "1,25" is
                            ' written as 1.25.
                            sql = sql & " AND CV.COTIZACION1 = " & cotiza1.Replace(",", ".") & " AND CV.COTIZACION2 = " & cotiza2.Replace(",", ".") & " "
                        End If
                        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                            ' The date filter applies only when both bounds are given; if either
                            ' bound is empty, no date filter is used.
                            sql = sql & " AND CV.feccomprobante between @Desde_Fecha_Comprobante AND @Hasta_Fecha_Comprobante "
                        End If

                        ' The number filter needs both bounds to be nonzero; for example, 0 to 500
                        ' adds no number filter.
                        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
                            sql = sql & " AND CV.NUMCOMPROBANTE between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
                        End If

                        If Todos = False Then
                            sql = sql & " AND CV.CODCLIENTE = " & Codigo_Cliente & " "
                        End If
                        cmd = New SqlCommand(sql, cnn2)
                        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                            ' The lower bound is the start of the first day and the upper bound is
                            ' 23:59:59 of the last day, so sales timestamped on the last day are
                            ' included.
                            cmd.Parameters.AddWithValue("@Desde_Fecha_Comprobante", Fecha_Comprobante_Desde & " 00:00:00.000")
                            cmd.Parameters.AddWithValue("@Hasta_Fecha_Comprobante", Fecha_Comprobante_Hasta & " 23:59:59.000")
                        End If
                        rdr2 = cmd.ExecuteReader()
                        While rdr2.Read()
                            ' Each sale code is stored with its entry number and group keys; these
                            ' rows later supply each entry's centre and rates.
                            MakeDataSet3(rdr2("CODCONVENTAS"), CanAsientos, moneda, cotiza1, cotiza2, centro)
                        End While
                        rdr2.Close()
                    Else
                        ' Inside the same group, a change of debit account writes the previous
                        ' account's total as its own line. For rows with accounts A, A, B, the
                        ' line for A is written when B arrives, and the line for B is written when
                        ' the group closes.
                        If cuentaAnterior <> dr("CUENTAD") And Debe <> 0 Then
                            MakeDataSet(CanAsientos, "1010101001", "Juan Perez", Debe, 0, Comentario_Asiento, cuentaAnterior, 1)
                            Debe = 0
                            cuentaAnterior = dr("CUENTAD")
                        End If
                    End If
                    ''sumo iva totales debito
                    IvaD = IvaD + dr("IMPORTEIVA")
                    ' Each row adds exempt + taxable base + VAT to the debit and, on the line
                    ' above, its VAT to IvaD. For example, 100 + 200 + 42 adds 342 to the debit
                    ' and 42 to IvaD.
                    Debe = Debe + dr("IMPORTEEXENTA") + dr("IMPORTEBASEIMPO") + dr("IMPORTEIVA")
                End While
                ' After the loop the last group is written without the nonzero check used inside
                ' the loop.
                MakeDataSet(CanAsientos, "1010101001", "Juan Perez", Debe, 0, Comentario_Asiento, cuentaAnterior, 1)
                If IvaD <> 0 Then
                    MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, IvaD, Comentario_Asiento, codigo_cuenta_iva, 1)
                End If

                ' The credit side restarts the keys and CanAsientos, so its lines reuse entry
                ' numbers 1, 2, 3…. They land in the matching entries only if the credit rows form
                ' the same groups in the same order as the debit rows.
                rdr = LeerLibroVentasHaber(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Cliente, Todos, agruparCC, agruparTC, agruparM, agruparFC)
                centro = 0
                comprobante = 0
                moneda = 0
                cotiza1 = 0
                cotiza2 = 0
                cuentaAnterior = 0
                CanAsientos = 0
                While rdr.Read()
                    If CanAsientos = 0 Or centro <> dr("CODCENTRO") And agruparCC = True Or comprobante <> dr("CODCOMPROBANTE") And agruparTC = True Or moneda <> dr("CODMONEDA") And agruparM = True Or cotiza1 <> dr("Cotizacion1") And agruparFC = True Or cotiza2 <> dr("Cotizacion2") And agruparFC = True Then
                        ' Credit lines carry no VAT. In the example above, 300 is credited to the
                        ' sales account and 42 to the VAT account, which balances the debit of
                        ' 342.
                        If Haber <> 0 Then
                            MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, Haber, Comentario_Asiento, cuentaAnterior, 1)
                            Haber = 0
                            cuentaAnterior = dr("CUENTAH")
                        End If

                        centro = dr("CODCENTRO")
                        comprobante = dr("CODCOMPROBANTE")
                        moneda = dr("CODMONEDA")
                        cotiza1 = dr("Cotizacion1")
                        cotiza2 = dr("Cotizacion2")
                        cuentaAnterior = dr("CUENTAH")
                        CanAsientos = CanAsientos + 1
                    Else
                        ' Each run of one credit account in a group becomes one line, written the
                        ' same way as on the debit side.
                        If cuentaAnterior <> dr("CUENTAH") And Haber <> 0 Then
                            MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, Haber, Comentario_Asiento, cuentaAnterior, 1)
                            Haber = 0
                            cuentaAnterior = dr("CUENTAH")
                        End If
                    End If
                    '' totales credito
                    Haber = Haber + dr("IMPORTEEXENTA") + dr("IMPORTEBASEIMPO")
                End While
                'cuenta final haber
                MakeDataSet(CanAsientos, "1010101001", "Juan Perez", 0, Haber, Comentario_Asiento, cuentaAnterior, 1)
                rdr.Close()

            Catch ex As Exception
                ' An error while building the lines discards the transaction and returns the array
                ' with nothing filled in.
                sqlT.Rollback("GenerarAsientosLibroVentas")
                Return asientos
            End Try
            Dim contador As Long = 1
            If CanAsientos = 0 Then
                ' With no groups, slot 1 is set to "-1" so the caller can tell that nothing was
                ' generated.
                asientos(contador) = -1
            End If
            While contador <= CanAsientos
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception
                End Try
                ' detAsiento2 is rebuilt from scratch for each entry, filled by
                ' CrearDataTable(contador) and then handed to GrabarAsiento.
                detAsiento2 = New DataTable
                MakeTable2()
                CrearDataTable(contador)
                ' A fresh entry number is taken from sentAsientos for the company each time around
                ' the loop.
                numeroAsiento = sentAsientos.NuevoAsiento(EmpCodigo)
                ' detAsiento3 holds one row per sale, so the entry's centre and rates come from the
                ' first sale linked to entry contador.
                Dim filaGrupo As DataRow = detAsiento3.Select("Actual = " & contador)(0)
                ' The first element of GrabarAsiento's result is the new entry's code. A code of 0
                ' rolls back the transaction and returns the numbers collected so far.
                codAsiento = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, filaGrupo.Item("Centro"), SucCodigo, numeroAsiento, EmpCodigo, Fecha_Asiento, filaGrupo.Item("Cotizacion1"), filaGrupo.Item("Cotizacion2"), 0, 1, 0, detAsiento2)(0)
                If codAsiento = 0 Then
                    sqlT.Rollback("GenerarAsientosLibroVentas")
                    Return asientos
                End If
                UpdateVentas(contador, codAsiento, 0, 0)
                ' The caller receives each entry's NUMASIENTO, read back by its code.
                asientos(contador) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", codAsiento, EmpCodigo)
                contador = contador + 1
            End While

            ' The commit happens only after every entry has been saved and passed to UpdateVentas.
            sqlT.Commit()
            Return asientos
        Finally
            ' cnnAsiento refers to the same connection object as cnn.
            cnn.Close()
            cnnAsiento.Close()
            cnn2.Close()
        End Try

    End Function
#End Region

#Region "Funciones"
    ''' <summary>
    ''' Returns True only when every IVA row of the company has nonzero debit and credit accounts.
    ''' ISNULL turns a missing account into 0, so it counts as unset, and a company with no IVA rows
    ''' gets True.
    ''' </summary>
    Public Function ControlarCuentasIVA(Codigo_De_Empresa As Integer) As Boolean
        Dim resultado As Boolean
        Dim conexionAbierta As SqlConnection = Nothing
        Dim lector As SqlDataReader = Nothing
        Try
            '*************************************************************************************************************************************
            ' SE FIJA QUE LAS CUENTAS DE IVA EN LA TABLA IVA ESTEN CORRECTAMENTE SELECCIONADAS
            '*************************************************************************************************************************************
            Dim AccesoBD As New BD.ABD
            cnn = AccesoBD.Abrir()
            conexionAbierta = cnn
            sql = ""
            sql = "SELECT CODIVA, NUMIVA, DESIVA, ISNULL(CUENTADEBE, 0) AS CUENTADEBE, ISNULL(CUENTAHABER, 0) AS CUENTAHABER FROM IVA WHERE CODEMPRESA = " & Codigo_De_Empresa & ""
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader()
            lector = dr
            ' An error after this line shows a message and still returns the value found so far;
            ' an error before it leaves resultado False.
            resultado = True
            While dr.Read
                If dr("CUENTADEBE") = 0 Or dr("CUENTAHABER") = 0 Then
                    resultado = False
                End If
            End While
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' The reader and connection are closed through local copies, because dr and cnn are
            ' class fields that other methods share.
            If lector IsNot Nothing Then lector.Close()
            If conexionAbierta IsNot Nothing Then conexionAbierta.Close()
        End Try
        Return resultado
    End Function
#End Region

End Class
