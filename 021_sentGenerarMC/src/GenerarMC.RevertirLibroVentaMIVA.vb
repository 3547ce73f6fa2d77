' Finds a company's sales rows in conventas that have an asiento linked but no IVA code and no
' debit or credit account, and reverts their accounting entries. The search can be narrowed by
' date, sale number and voucher number ranges. RevertirLibroVentaMIVAMC runs two queries with the
' same filters over the shared connection. The first fills detAsiento3 with the matching row
' codes. The second walks the distinct asiento codes, storing each one's number in the shared
' array a, updating the linked sales and deleting the asiento. AgregarParametrosRevertir binds
' values to whatever command the shared cmd field holds, so it must run after each new SqlCommand
' and before execution.
Imports System.Data.SqlClient
Partial Public Class GenerarMC
#Region "SUB REVERTIR"

    Public Function RevertirLibroVentaMIVAMC(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, _
                                             ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String, _
                                             ByVal Desde_N As Long, ByVal Hasta_N As Long, _
                                             ByVal Desde_C As String, ByVal Hasta_C As String) As String()

        Dim Abd As New BD.ABD
        cnn = Abd.Abrir

        '*****************COMPROBANTES CON IVA
        sql = ""

        sql = " select CV.CODCONVENTAS, CV.NUMVENTA, CV.CODCOMPROBANTE, CV.CODSUCURSAL, CV.CODIVA, CV.CODCENTRO, CV.CODASIENTO, CV.CODMONEDA,  " & _
              " CV.CODCLIENTE, CV.CUENTAH, RTRIM(CV.COMENTARIOH) AS COMENTARIOH, CV.CUENTAD, RTRIM(CV.COMENTARIOD) AS COMENTARIOD,  " & _
              " CV.CUENTAI, CV.NUMCOMPROBANTE, CV.FECCOMPROBANTE, CV.TIPOIVA, CV.IMPORTEEXENTA, CV.PORCENTAJEIVA, CV.COHEFICIENTE, CV.IMPORTERETENCION,  " & _
              " CV.IMPORTEGRABADA, CV.IMPORTEIVA, CV.IMPORTEBASEIMPO, CV.COTIZACION1, CV.COTIZACION2, ISNULL(CV.LIBRO, 0)  " & _
              " from conventas CV where CV.CODEMPRESA = " & EmpCodigo & " AND CV.CODASIENTO IS NOT NULL AND CV.CODIVA IS NULL " & _
              "AND CV.CUENTAD IS NULL AND CV.CUENTAH IS NULL "

        ' Each range filter is added only when both bounds are given; for example, Desde_N = 0
        ' with Hasta_N = 50 adds no number filter at all. Style 103 reads FECCOMPROBANTE as
        ' day/month/year text.
        If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
            sql = sql &
                  " AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFecha AS DATETIME)) AND (CAST(@HastaFecha AS DATETIME))   "
        End If

        If Desde_N <> 0 And Hasta_N <> 0 Then
            sql = sql & " AND CAST(CV.NUMVENTA AS NUMERIC(10)) between " & Desde_N & " AND " & Hasta_N & vbTab
        End If

        If Desde_C <> "" And Hasta_C <> "" Then
            sql = sql & " AND CV.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
        End If


        Try

            ' The Dispose call sits in an empty Try so a call made before detAsiento3 exists does
            ' not throw; MakeTable3 then rebuilds its columns.
            Try : Me.detAsiento3.Dispose() : Catch ex As Exception : End Try
            detAsiento3 = New DataTable
            MakeTable3()

            cmd = New SqlCommand(sql, cnn)
            AgregarParametrosRevertir(Desde_Fecha, Hasta_Fecha, Desde_C, Hasta_C)
            dr = cmd.ExecuteReader

            While dr.Read()

                ' Only CODCONVENTAS comes from the row; the other arguments are the same fixed
                ' values for every row. The row count decides the -1 result later.
                MakeDataSet3(dr("CODCONVENTAS"), 1, 1, 1, 1, 1, "01/01/9999")

            End While
            dr.Close()

            '************************ELIMINACION DE ASIENTOS
            sql = ""

            ' DISTINCT makes an asiento shared by several sales rows get processed once.
            sql = " select distinct(CV.CODASIENTO)  from conventas CV " &
                  "WHERE CV.CODEMPRESA = " & EmpCodigo &
                  " AND  CV.CODASIENTO IS NOT NULL AND  " &
                  " CV.CUENTAD IS NULL AND CV.CUENTAH IS NULL AND CV.CODIVA IS NULL "

            If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
                sql = sql &
                      " AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFecha AS DATETIME)) AND (CAST(@HastaFecha AS DATETIME))   "
            End If

            If Desde_N <> 0 And Hasta_N <> 0 Then
                sql = sql & " AND CV.NUMVENTA between " & Desde_N & " AND " & Hasta_N & vbTab
            End If

            If Desde_C <> "" And Hasta_C <> "" Then
                sql = sql & " AND CV.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
            End If

            cmd = New SqlCommand(sql, cnn)
            AgregarParametrosRevertir(Desde_Fecha, Hasta_Fecha, Desde_C, Hasta_C)
            dr = cmd.ExecuteReader

            ' i starts at 1, so results fill a(1) onward.
            Dim i As Long = 1
            While dr.Read()

                a(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", dr!codasiento, EmpCodigo)

                ' A zero code skips UpdateVentas but still reaches EliminarAsiento.
                If dr!codasiento <> 0 Then UpdateVentas(1, "NULL", dr!codasiento, 1)

                sentAsientos.EliminarAsiento(dr!codasiento, UsuCodigo, EmpCodigo, 3)
                i = i + 1
            End While

            ' If the first query matched nothing, a(1) = -1 tells the caller there was nothing to
            ' revert.
            If detAsiento3.Rows.Count = 0 Then
                a(1) = -1
            End If

        Finally
            ' Runs even when a query or deletion throws; the exception still propagates to the
            ' caller.
            If dr IsNot Nothing Then dr.Close()
            cnn.Close()
        End Try

        Return a

    End Function

    Private Sub AgregarParametrosRevertir(ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String, _
                                          ByVal Desde_C As String, ByVal Hasta_C As String)
        If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
            cmd.Parameters.AddWithValue("@DesdeFecha", Desde_Fecha)
            cmd.Parameters.AddWithValue("@HastaFecha", Hasta_Fecha)
        End If

        If Desde_C <> "" And Hasta_C <> "" Then
            ' CDec requires numeric text, so a non-numeric bound throws before the query runs, and
            ' the Finally block still closes the connection.
            cmd.Parameters.AddWithValue("@DesdeC", CDec(Desde_C))
            cmd.Parameters.AddWithValue("@HastaC", CDec(Hasta_C))
        End If
    End Sub
#End Region


End Class
