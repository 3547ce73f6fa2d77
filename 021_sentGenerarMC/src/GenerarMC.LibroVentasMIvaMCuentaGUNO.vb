' Finds sales vouchers that still lack an accounting entry and generates one entry per voucher by
' calling the multi-currency, multi-account sales-book generator once for each sale number. A
' query on CONVENTAS is built from the optional filters, and its NUMVENTA values are read in
' order. For each value, the range parameters are narrowed to that single number before
' delegating. Slot 1 of the returned array holds the value taken from the last delegated call.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Partial Public Class GenerarMC
    '--------------------------------------------------------------------------------------
    '   Genera Asientos Contables Para el Libro de Ventas con Multimonedas y Multicuentas
    '   GENERA UN ASIENTO POR COMPROBANTE
    '--------------------------------------------------------------------------------------
    Public Function GenerarAsientosLibroVentasMIvaMCuentaGUNO(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Proveedor As Long, ByVal Fecha_Asiento As String, ByVal Comentario_Asiento As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As Decimal, ByVal Cotizacion2 As Decimal, ByVal Todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long, ByVal candecimal As Integer) As String()

        Dim cn As New SqlClient.SqlConnection
        Dim AccesoBD As New BD.ABD
        cn = AccesoBD.Abrir
        Dim cmdData As SqlClient.SqlCommand
        Dim drData As SqlClient.SqlDataReader
        Dim select_str As String = ""
        ' Only vouchers of the given company qualify, and each must have ACCION other than 1 and
        ' 2, no CODASIENTO, no CODIVA and at least one detail row.
        select_str = "SELECT C.NUMVENTA FROM CONVENTAS C " & _
        " WHERE C.ACCION <> 2 AND C.ACCION <> 1 AND C.CODASIENTO IS NULL AND C.CODIVA IS NULL AND C.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE) AND C.CODEMPRESA = " & EmpCodigo & " "
        ' FECCOMPROBANTE is converted with style 103 (day/month/year text) and compared with
        ' parameters. With one bound set, the range is open on the other side; with neither set,
        ' there is no date filter.
        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
            select_str = select_str & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "
        End If
        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta = "" Then
            select_str = select_str & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
        End If
        If Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta <> "" Then
            select_str = select_str & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
        End If
        ' A number of 0 means no bound; e.g. Desde 100 and Hasta 0 yields NUMVENTA >= 100.
        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
            select_str = select_str & " AND C.NUMVENTA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If
        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then
            select_str = select_str & " AND C.NUMVENTA >=" & Numero_Comprobante_Desde
        End If
        If Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then
            select_str = select_str & " AND C.NUMVENTA <=" & Numero_Comprobante_Hasta
        End If
        If Todos = False Then
            select_str = select_str & " AND C.CODCLIENTE = " & Codigo_Proveedor & " "
        End If

        If Codigo_De_Comprobante <> 0 Then
            select_str = select_str & " AND C.CODCOMPROBANTE = " & Codigo_De_Comprobante & " "
        End If

        ' Rows are sorted by CODCONVENTAS first, so the optional grouping columns only order rows
        ' sharing the same CODCONVENTAS.
        select_str = select_str & " ORDER BY CODCONVENTAS "

        If agruparCC Then
            select_str = select_str & ",CODCENTRO "
        End If
        If agruparTC Then
            select_str = select_str & ",CODCOMPROBANTE "
        End If
        If agruparM Then
            select_str = select_str & ",CODMONEDA "
        End If
        If agruparFC Then
            select_str = select_str & ", COTIZACION1, COTIZACION2 "
        End If

        Dim num_venta As Long
        Dim problema_detectado As Boolean = True
        Dim resultado(2) As String
        Dim ret As Long = 0
        Try
            cmdData = New SqlClient.SqlCommand(select_str, cn)
            ' Each parameter is added only when the date checks above put its placeholder into the
            ' query text.
            If Fecha_Comprobante_Desde <> "" Then
                cmdData.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
            End If
            If Fecha_Comprobante_Hasta <> "" Then
                cmdData.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
            End If
            drData = cmdData.ExecuteReader
            Try
                While drData.Read
                    Dim GenerarMCObj As New GenerarMC
                    num_venta = drData("NUMVENTA")
                    ' Setting both bounds to the current number makes the delegated call handle
                    ' just that sale. The date, customer and voucher type filters are passed on
                    ' unchanged.
                    Numero_Comprobante_Desde = num_venta
                    Numero_Comprobante_Hasta = num_venta
                    If problema_detectado Then
                        ' Only element 1 of the delegate's result array is kept.
                        ret = GenerarMCObj.GenerarAsientosLibroVentasMIvaMCuenta(UsuCodigo, EmpCodigo, SucCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Proveedor, Fecha_Asiento, Comentario_Asiento, Codigo_Centro_De_Costos, Codigo_De_Moneda, Cotizacion1, Cotizacion2, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante, candecimal)(1)
                        ' The Long is stored in a String element through implicit conversion,
                        ' allowed because Option Strict is Off. Each row overwrites this slot, so
                        ' it ends with the last sale's value and stays Nothing if no rows matched.
                        resultado(1) = ret
                        problema_detectado = True
                    Else
                        ret = GenerarMCObj.GenerarAsientosLibroVentasMIvaMCuenta(UsuCodigo, EmpCodigo, SucCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Proveedor, Fecha_Asiento, Comentario_Asiento, Codigo_Centro_De_Costos, Codigo_De_Moneda, Cotizacion1, Cotizacion2, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante, candecimal)(1)
                        resultado(2) = ret
                    End If
                End While
            Catch
                Throw
            Finally
                ' This runs whether the loop ends normally or rethrows. The outer Finally also
                ' closes the connection when ExecuteReader fails before a reader exists.
                drData.Close()
                cn.Close()
            End Try
        Finally
            cn.Close()
        End Try
        Return resultado
    End Function
End Class
