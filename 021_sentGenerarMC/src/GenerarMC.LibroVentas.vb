Imports System.Data.SqlClient
Imports Funcion
Imports SentAsientos

Partial Public Class GenerarMC

    'DaTaTable Detalle

    ''' <summary>
    ''' Builds one entry per group in two passes: debit lines first, then credit lines. A failed save
    ''' undoes the entries saved before it, and the result array returns the entry numbers.
    ''' </summary>
    Public Function GenerarAsientosLibroVentas(ByVal UsuCodigo As Long, _
                                            ByVal EmpCodigo As Long, _
                                            ByVal SucCodigo As Long, _
                                            ByVal Fecha_Comprobante_Desde As String, _
                                            ByVal Fecha_Comprobante_Hasta As String, _
                                            ByVal Numero_Comprobante_Desde As Long, _
                                            ByVal Numero_Comprobante_Hasta As Long, _
                                            ByVal Codigo_Cliente As Long, _
                                            ByVal Fecha_Asiento As String, _
                                            ByVal Comentario_Asiento As String, _
                                            ByVal Codigo_Centro_De_Costos As Long, _
                                            ByVal Codigo_De_Moneda As Long, _
                                            ByVal Cotizacion1 As Decimal, _
                                            ByVal Cotizacion2 As Decimal, _
                                            ByVal Todos As Boolean, _
                                            ByVal agruparCC As Boolean, _
                                            ByVal agruparTC As Boolean, _
                                            ByVal agruparM As Boolean, _
                                            ByVal agruparFC As Boolean) As String()

        '*******************************************************************************************
        'FUNCION PARA GENERAR ASIENTOS DE LOS COMPROBANTES DEL LIBRO IVA VENTAS
        '*******************************************************************************************
        '   EN EL HABER SE REPRESENTA EL COMPROBANTE PARA EL VENTAS
        '   EN EL DEBE SE REPRESENTA LAS CUENTAS DE VENTAS
        Dim Cuentaiva As Long = sentFuncion.Descripcion_Tabla("CUENTAIVAHABER", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim CuentaCPC As String = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Cuentaiva, EmpCodigo)
        Dim DEBEA As Decimal

        'Arreglo para retornar los Numeros de Asientos Creados
        Dim ArregloAsientos(999999) As String

        '<---Conexion para abrir transaccion--->
        cnn = New SqlConnection
        Dim CodAsiento As Long
        Dim dr1 As SqlDataReader
        'Abro Conección
        Dim mCnn As New BD.ABD
        cnn = mCnn.Abrir()

        '<---Conexion para leer comprobante--->
        cnn2 = New SqlConnection
        mCnn = New BD.ABD
        cnn2 = mCnn.Abrir()

        Dim comando As SqlCommand = cnn.CreateCommand
        Dim Transaccion As SqlTransaction
        'Comienzo Transaccion
        Transaccion = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientosLibroVentas")
        ' The readers below replace cnn with their own connections, so this one is kept apart.
        Dim cnnTrn As SqlConnection = cnn
        comando.Connection = cnn
        comando.Transaction = Transaccion
        Dim i As Long 'indice para el arreglo de numeros de asientos
        Dim drVENTAS As SqlDataReader
        Dim DEBEGUARANI As Decimal
        Dim HABERGUARANI As Decimal
        Dim CCTMP As String
        Dim TCANT As String
        Dim MonedaANT As String
        Dim Cotizacion1ANT As String
        Dim Cotizacion2ANT As String
        Dim CuentaANT As String

        Try
            ' Any exception while building lines is passed on, so the saving loop below never
            ' runs with incomplete lines.
            Try
                'AGRUPAR CENTROS DE COSTOS
                '************************************************************************************************************************
                '************************************** PARA PERSONAS FISICAS ***********************************************************
                '************************************************************************************************************************
                'Borro lo que existe en detAsiento
                '************************************************************************************************************************
                MakeTable()

                dr1 = LeerLibroVentasDebe(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Cliente, Todos, agruparCC, agruparTC, agruparM, agruparFC)

                ' On the first call detAsiento3 is Nothing, so the error from Dispose is ignored
                ' on purpose.
                Try
                    detAsiento3.Dispose()
                Catch ex As Exception
                End Try
                detAsiento3 = New DataTable
                MakeTable3()
                CanAsientos = 0
                While dr1.Read
                    ' A new entry starts on the first row and whenever any key whose agrupar flag
                    ' is on differs from the previous row, so with no flag set every row goes into
                    ' a single entry. The keys are compared as strings, and rows with equal keys
                    ' are added to the current entry. CanAsientos numbers the entries from 1
                    ' upward.
                    If CanAsientos = 0 Or CCTMP <> dr.Item("CODCENTRO") And agruparCC = True Or TCANT <> dr.Item("CODCOMPROBANTE") And agruparTC = True Or MonedaANT <> dr.Item("CODMONEDA") And agruparM = True Or Cotizacion1ANT <> dr.Item("Cotizacion1") And agruparFC = True Or Cotizacion2ANT <> dr.Item("Cotizacion2") And agruparFC = True Then
                        If DEBEGUARANI <> 0 Then
                            Call MakeDataSet(CanAsientos, "1010101001", "Pedro Acosta", DEBEGUARANI, "0", Comentario_Asiento, CuentaANT, 0, 1)
                            DEBEGUARANI = 0
                            CuentaANT = dr.Item("CUENTAD")
                        End If
                        If DEBEA <> 0 Then
                            'CREAMOS EL DETALLE DEL DEBE PARA IVA en el debe
                            Call MakeDataSet(CanAsientos, "1010101001", "Pedro Acosta", "0", DEBEA, Comentario_Asiento, Cuentaiva, 0, 1)
                            DEBEA = 0
                        End If
                        CCTMP = dr.Item("CODCENTRO")
                        TCANT = dr.Item("CODCOMPROBANTE")
                        MonedaANT = dr.Item("CODMONEDA")
                        Cotizacion1ANT = dr.Item("Cotizacion1")
                        Cotizacion2ANT = dr.Item("Cotizacion2")
                        CuentaANT = dr.Item("CUENTAD")
                        CanAsientos = CanAsientos + 1

                        ' For each new group, this collects the unposted single-VAT invoices (no
                        ' CODASIENTO, ACCION 0, with CODIVA and CUENTAD, as the reader takes them)
                        ' that match the enabled grouping keys and the same filters. It
                        ' records them in detAsiento3 under the entry number so UpdateVentas can
                        ' link them after saving.
                        sql = "SELECT CV.CODCONVENTAS FROM CONVENTAS CV "
                        sql &= " WHERE CV.CODASIENTO IS NULL AND CV.ACCION = 0 AND CV.CODIVA IS NOT NULL AND CV.CUENTAD IS NOT NULL and CV.CODEMPRESA = " & EmpCodigo & " "
                        If agruparCC Then
                            sql &= " AND CV.CODCENTRO = " & CCTMP & " "
                        End If
                        If agruparTC Then
                            sql &= " AND CV.CODCOMPROBANTE = " & TCANT & " "
                        End If
                        If agruparM Then
                            sql &= " AND CV.CODMONEDA = " & MonedaANT & " "
                        End If
                        If agruparFC Then
                            ' The rates come back as text formatted with the current culture and
                            ' may use a decimal comma. SQL needs a dot, so "1234,56" becomes
                            ' "1234.56".
                            sql &= " AND CV.COTIZACION1 = " & Cotizacion1ANT.Replace(",", ".") & " AND CV.COTIZACION2 = " & Cotizacion2ANT.Replace(",", ".") & " "
                        End If
                        '***FILTROS***
                        'SI SE DECIDE FILTRAR POR FECHA DE COMPROBANTE
                        Dim FCDesde As String = ""
                        Dim FCHasta As String = ""
                        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                            ' The end bound is pushed to 23:59:59 so invoices stamped during the
                            ' last day are included. The filter applies only when both dates are
                            ' given.
                            FCDesde = Fecha_Comprobante_Desde & " 00:00:00.000"
                            FCHasta = Fecha_Comprobante_Hasta & " 23:59:59.000"
                            sql &= " AND CV.feccomprobante between @FCDesde AND @FCHasta "
                        End If
                        'SI SE DECIDE FILTRAR POR NUMERO DE COMPROBANTE
                        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
                            sql &= " AND CV.NUMCOMPROBANTE between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
                        End If
                        'SI SE DECIDE FILTRAR POR CLIENTE
                        If Todos = False Then
                            sql &= " AND CV.CODCLIENTE = " & Codigo_Cliente & " "
                        End If
                        '****

                        comando = New SqlCommand(sql, cnn2)
                        ' Both parameters are always added. When the date filter is off the text
                        ' never references them, so they have no effect.
                        comando.Parameters.AddWithValue("@FCDesde", FCDesde)
                        comando.Parameters.AddWithValue("@FCHasta", FCHasta)
                        drVENTAS = comando.ExecuteReader()
                        While drVENTAS.Read
                            MakeDataSet3(drVENTAS.Item("CODCONVENTAS"), CanAsientos, MonedaANT, Cotizacion1ANT, Cotizacion2ANT, CCTMP, "01/01/9999")
                        End While
                        drVENTAS.Close()
                    Else
                        ' Only consecutive rows with the same account are merged. An account that
                        ' reappears after a different one within the group produces a second line.
                        If CuentaANT <> dr.Item("CUENTAD") And DEBEGUARANI <> 0 Then
                            Call MakeDataSet(CanAsientos, "1010101001", "Pedro Acosta", DEBEGUARANI, "0", Comentario_Asiento, CuentaANT, 0, 1)
                            DEBEGUARANI = 0
                            CuentaANT = dr.Item("CUENTAD")
                        End If
                    End If
                    DEBEA = DEBEA + dr.Item("IMPORTEIVA")
                    ' The account total carries the full invoice amount (exempt plus taxable base
                    ' plus VAT), and DEBEA also keeps the VAT on its own. Example: exenta 100,
                    ' base 1000, IVA 100 gives DEBEGUARANI 1200 and DEBEA 100.
                    DEBEGUARANI = DEBEGUARANI + dr.Item("IMPORTEEXENTA") + dr.Item("IMPORTEBASEIMPO") + dr.Item("IMPORTEIVA")
                End While
                ' This flushes the last group after the loop. Unlike the flushes inside the loop,
                ' it is not skipped when the total is 0.
                Call MakeDataSet(CanAsientos, "1010101001", "Pedro Acosta", DEBEGUARANI, "0", Comentario_Asiento, CuentaANT, 0, 1)
                If DEBEA <> 0 Then
                    'CREAMOS EL DETALLE DEL DEBE PARA IVA en el debe
                    Call MakeDataSet(CanAsientos, "1010101001", "Pedro Acosta", "0", DEBEA, Comentario_Asiento, Cuentaiva, 0, 1)
                End If
                '************************************************************************************************************************
                '************************************** PARA PERSONAS FISICAS ***********************************************************
                '************************************************************************************************************************

                dr1.Close()
                cnn.Close()
                dr1 = LeerLibroVentasHaber(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Cliente, Todos, agruparCC, agruparTC, agruparM, agruparFC)
                '**Agrupar Centro de costos
                CCTMP = 0
                TCANT = 0
                MonedaANT = 0
                Cotizacion1ANT = 0
                Cotizacion2ANT = 0
                CuentaANT = 0
                ' Resetting the counter lets the credit pass number its groups from 1 again. Entry
                ' n therefore holds the first pass's n-th group and the second pass's n-th group,
                ' so both readers must return the groups in the same order.
                CanAsientos = 0

                While dr1.Read
                    If CanAsientos = 0 Or CCTMP <> dr.Item("CODCENTRO") And agruparCC = True Or TCANT <> dr.Item("CODCOMPROBANTE") And agruparTC = True Or MonedaANT <> dr.Item("CODMONEDA") And agruparM = True Or Cotizacion1ANT <> dr.Item("Cotizacion1") And agruparFC = True Or Cotizacion2ANT <> dr.Item("Cotizacion2") And agruparFC = True Then
                        If HABERGUARANI <> 0 Then
                            Call MakeDataSet(CanAsientos, "1010101001", "Pedro Acosta", "0", HABERGUARANI, Comentario_Asiento, CuentaANT, 0, 1)
                            HABERGUARANI = 0
                            CuentaANT = dr.Item("CUENTAH")
                        End If
                        CCTMP = dr.Item("CODCENTRO")
                        TCANT = dr.Item("CODCOMPROBANTE")
                        MonedaANT = dr.Item("CODMONEDA")
                        Cotizacion1ANT = dr.Item("Cotizacion1")
                        Cotizacion2ANT = dr.Item("Cotizacion2")
                        CuentaANT = dr.Item("CUENTAH")
                        CanAsientos = CanAsientos + 1
                    Else
                        If CuentaANT <> dr.Item("CUENTAH") And HABERGUARANI <> 0 Then
                            Call MakeDataSet(CanAsientos, "1010101001", "Pedro Acosta", "0", HABERGUARANI, Comentario_Asiento, CuentaANT, 0, 1)
                            HABERGUARANI = 0
                            CuentaANT = dr.Item("CUENTAH")
                        End If
                    End If
                    ' The credit total leaves VAT out, because VAT is posted only in the first
                    ' pass against Cuentaiva. The row from the example above adds 1100 here.
                    HABERGUARANI = HABERGUARANI + dr.Item("IMPORTEEXENTA") + dr.Item("IMPORTEBASEIMPO")
                End While
                Call MakeDataSet(CanAsientos, "1010101001", "Pedro Acosta", "0", HABERGUARANI, Comentario_Asiento, CuentaANT, 0, 1)
                dr1.Close()
            Catch ex As Exception
                Throw
            End Try

            ' Entries are numbered from 1, so slot 0 of the result is left unused. When no entry
            ' was built, slot 1 gets -1.
            i = 1
            If CanAsientos = 0 Then
                ArregloAsientos(i) = -1
            End If

            ' Codes of the entries saved so far, by entry number.
            Dim Guardados(CanAsientos) As Long
            While i <= CanAsientos
                Dim codAsiento_De_Salida As Long
                Dim CodigoSalida() As String

                Try
                    detAsiento2.Dispose()
                Catch ex As Exception
                End Try

                detAsiento2 = New DataTable

                MakeTable2()
                CrearDataTable(i, False, 0, 0, 0, 0, 0)
                codAsiento_De_Salida = sentAsientos.NuevoAsiento(EmpCodigo)
                ' detAsiento3 holds one row per invoice, so the entry's centre and rates come from
                ' the first invoice linked to entry i.
                Dim filaGrupo As DataRow = detAsiento3.Select("Actual = " & i)(0)
                CodigoSalida = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, filaGrupo.Item("Centro"), SucCodigo, codAsiento_De_Salida, EmpCodigo, Fecha_Asiento, filaGrupo.Item("Cotizacion1"), filaGrupo.Item("Cotizacion2"), 0, 1, 0, detAsiento2)
                CodAsiento = CodigoSalida(0)
                ' A code of 0 from GrabarAsiento means the entry was not saved. GrabarAsiento and
                ' UpdateVentas commit on their own connections, so the rollback cannot undo the
                ' entries saved before this one: they are reverted as the reversal does (sales
                ' unlinked, entry deleted) and not returned.
                If CodAsiento = 0 Then
                    For k As Long = 1 To i - 1
                        UpdateVentas(k, "NULL", 0)
                        sentAsientos.EliminarAsiento(Guardados(k), UsuCodigo, EmpCodigo, 3)
                        ArregloAsientos(k) = Nothing
                    Next
                    Transaccion.Rollback("GenerarAsientosLibroVentas")
                    Return ArregloAsientos
                End If

                UpdateVentas(i, CodAsiento, 0, 0)
                Guardados(i) = CodAsiento
                ' The caller receives NUMASIENTO, the entry number looked up by the new code, not
                ' the internal CODASIENTO.
                ArregloAsientos(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", CodAsiento, EmpCodigo)

                i += 1
            End While
            ' A single commit covers all entries, so they are saved together or not at all.
            Transaccion.Commit()
            Return ArregloAsientos
        Finally
            'Cerrar
            cnn.Close()
            cnn2.Close()
            cnnTrn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Takes one sale at a time and narrows the number range to that sale alone, so each generation
    ''' call covers a single sale.
    ''' </summary>
    Public Function Generarunaventaunasiento(ByVal UsuCodigo As Long, _
                                    ByVal EmpCodigo As Long, _
                                    ByVal SucCodigo As Long, _
                                    ByVal Fecha_Comprobante_Desde As String, _
                                    ByVal Fecha_Comprobante_Hasta As String, _
                                    ByVal Numero_Comprobante_Desde As Long, _
                                    ByVal Numero_Comprobante_Hasta As Long, _
                                    ByVal Codigo_Proveedor As Long, _
                                    ByVal Fecha_Asiento As String, _
                                    ByVal Comentario_Asiento As String, _
                                    ByVal Codigo_Centro_De_Costos As Long, _
                                    ByVal Codigo_De_Moneda As Long, _
                                    ByVal Cotizacion1 As Decimal, _
                                    ByVal Cotizacion2 As Decimal, _
                                    ByVal Todos As Boolean, _
                                    ByVal agruparCC As Boolean, _
                                    ByVal agruparTC As Boolean, _
                                    ByVal agruparM As Boolean, _
                                    ByVal agruparFC As Boolean, _
                                    ByVal generarUNO As Boolean, _
                                    ByVal Codigo_De_Comprobante As Long, _
                                    ByVal candecimal As Integer) As String()
        Dim cnnVentas As New SqlConnection
        Dim cABD As New BD.ABD
        cnnVentas = cABD.Abrir
        'Traemos los numeros de ventas que se aplicaran
        Dim cmdVentas As SqlCommand
        Dim dr As SqlDataReader
        Dim SQL1 As String = ""

        SQL1 = "SELECT C.NUMVENTA FROM CONVENTAS C "
        ' Only sales with no entry, no CODIVA, ACCION other than 1 and 2, and at least one detail
        ' row are taken.
        SQL1 &= " WHERE C.ACCION <> 2 AND C.ACCION <> 1 AND C.CODASIENTO IS NULL AND C.CODIVA IS NULL AND C.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE) AND C.CODEMPRESA = " & EmpCodigo & " "
        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
            ' Style 103 reads FECCOMPROBANTE text as dd/mm/yyyy.
            SQL1 &= " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "
        End If
        ' Unlike GenerarAsientosLibroVentas, a single date bound gives an open-ended range here.
        ' The number filters below follow the same rule.
        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta = "" Then
            SQL1 &= " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
        End If

        If Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta <> "" Then
            SQL1 &= " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
        End If
        'SI SE DECIDE FILTRAR POR NUMERO DE COMPROBANTE
        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
            SQL1 &= " AND C.NUMVENTA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If
        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then
            SQL1 &= " AND C.NUMVENTA >=" & Numero_Comprobante_Desde
        End If
        If Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then
            SQL1 &= " AND C.NUMVENTA <=" & Numero_Comprobante_Hasta
        End If
        'SI SE DECIDE FILTRAR POR CLIENTE
        If Todos = False Then
            SQL1 &= " AND C.CODCLIENTE = " & Codigo_Proveedor & " "
        End If
        If Codigo_De_Comprobante <> 0 Then
            SQL1 &= " AND C.CODCOMPROBANTE = " & Codigo_De_Comprobante & " "
        End If
        ' CODCONVENTAS sorts first, so the grouping columns only order rows that share it.
        SQL1 &= " ORDER BY CODCONVENTAS"
        If agruparCC Then SQL1 &= ",CODCENTRO "
        If agruparTC Then SQL1 &= ",CODCOMPROBANTE "
        If agruparM Then SQL1 &= ",CODMONEDA "
        If agruparFC Then SQL1 &= ", COTIZACION1, COTIZACION2 "

        Dim CodVenta As Long
        Dim primero As Boolean = True
        Dim CodAsiento As Long
        ' Holds slots 0 to 2; slot 0 is never written.
        Dim ArregloAsientos(2) As String
        Dim ctmp As Long = 0

        cmdVentas = New SqlCommand(SQL1, cnnVentas)
        ' Parameters are added only when the text references them.
        If Fecha_Comprobante_Desde <> "" Then cmdVentas.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
        If Fecha_Comprobante_Hasta <> "" Then cmdVentas.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
        Try
            dr = cmdVentas.ExecuteReader
            While dr.Read
                Dim gVentas As New GenerarMC
                CodVenta = dr.Item("NUMVENTA")
                Numero_Comprobante_Desde = CodVenta
                Numero_Comprobante_Hasta = CodVenta
                If primero = True Then
                    CodAsiento = gVentas.GenerarAsientosLibroVentasMIvaMCuenta(UsuCodigo, EmpCodigo, SucCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Proveedor, Fecha_Asiento, Comentario_Asiento, Codigo_Centro_De_Costos, Codigo_De_Moneda, Cotizacion1, Cotizacion2, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante, candecimal)(1)
                    ArregloAsientos(1) = CodAsiento
                    primero = False
                Else
                    CodAsiento = gVentas.GenerarAsientosLibroVentasMIvaMCuenta(UsuCodigo, EmpCodigo, SucCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Proveedor, Fecha_Asiento, Comentario_Asiento, Codigo_Centro_De_Costos, Codigo_De_Moneda, Cotizacion1, Cotizacion2, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante, candecimal)(1)
                    ArregloAsientos(2) = CodAsiento
                End If
            End While
        Catch ex As Exception
            ' On an error the exception is passed on to the caller. The Finally block still closes
            ' the reader and the connection.
            Throw
        Finally
            If dr IsNot Nothing Then dr.Close()
            cnnVentas.Close()
        End Try
        Return ArregloAsientos
    End Function

    ''' <summary>
    ''' Returns False when any VAT rate of the company lacks a debit or credit account, since ISNULL
    ''' turns a missing account into 0. Returns True when the company has no rates at all.
    ''' </summary>
    Public Function ControlarCuentasIVA(ByVal Codigo_De_Empresa As Integer) As Boolean
        Dim ControlIva As Boolean
        Try
            Dim cABD As New BD.ABD
            cnn = cABD.Abrir

            sql = ""
            sql = "SELECT CODIVA, NUMIVA, DESIVA, ISNULL(CUENTADEBE, 0) AS CUENTADEBE, ISNULL(CUENTAHABER, 0) AS CUENTAHABER FROM IVA WHERE CODEMPRESA = " & Codigo_De_Empresa & ""
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            ControlIva = True
            While dr.Read
                If dr("CUENTADEBE") = 0 Or dr("CUENTAHABER") = 0 Then
                    ControlIva = False
                End If
            End While
        Catch ex As Exception
            ' After showing the message the method returns the flag as it stood. That is False if
            ' the error came before the read started.
            MsgBox(ex.Message)
        Finally
            If dr IsNot Nothing Then dr.Close()
            If cnn IsNot Nothing Then cnn.Close()
        End Try
        Return ControlIva
    End Function

End Class
