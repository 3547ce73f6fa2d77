Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' Sales VAT summary by store (branch) for RangoResumenIVAVenta: the non-annulled sales of the
    ''' company inside condiciones (on V, CL, M, S and TC), mventa 1 only cash sales (MODALIDADPAGO 0),
    ''' 2 only credit sales, 0 both. One Detalle row per branch: Campo1/2 number and name, Numero1
    ''' exempt, Numero2 taxed 10%, Numero3 VAT 10%, Numero4 taxed 5%, Numero5 VAT 5%, Numero6 total,
    ''' Numero7 number of sales. The Cabecera row carries the captions of the ranges chosen.
    ''' </summary>
    Public Function infResumenVentasIVATIENDAS(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                               ByVal Desde_Sucursal As String, ByVal Hasta_Sucursal As String, _
                                               ByVal Desde_Cliente As String, ByVal Hasta_Cliente As String, _
                                               ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String, _
                                               ByVal Desde_Moneda As String, ByVal Hasta_Moneda As String, _
                                               ByVal codMoneda As Long, ByVal NumMoneda As String, ByVal DesMoneda As String, _
                                               ByVal cotizacionMonedaInf As Decimal, ByVal candecimales As Integer, ByVal condiciones As String, _
                                               ByVal Desde_Comprobante As String, ByVal Hasta_Comprobante As String, ByVal mventa As Byte) As DataSet
        Dim Ds As New DataSet
        Ds.ReadXml(Direccion)
        Dim fila As DataRow
        For Each tienda As DataRow In ResumenVentasIVATiendas(EmpCodigo, codMoneda, cotizacionMonedaInf, candecimales, condiciones, mventa).Rows
            fila = Ds.Tables("Detalle").NewRow
            fila.Item("Campo1") = tienda("Sucursal")
            fila.Item("Campo2") = tienda("Descripcion")
            For n As Integer = 1 To 7
                fila.Item("Numero" & n) = tienda(n + 1)
            Next
            Ds.Tables("Detalle").Rows.Add(fila)
        Next
        fila = Ds.Tables("Cabecera").NewRow
        fila.Item("Campo1") = EmpDescripcion
        fila.Item("Campo2") = Desde_Sucursal
        fila.Item("Campo3") = Hasta_Sucursal
        fila.Item("Campo4") = Desde_Cliente
        fila.Item("Campo5") = Hasta_Cliente
        fila.Item("Campo6") = Desde_Fecha
        fila.Item("Campo7") = Hasta_Fecha
        fila.Item("Campo8") = Desde_Moneda
        fila.Item("Campo9") = Hasta_Moneda
        fila.Item("Campo10") = NumMoneda & " " & DesMoneda
        fila.Item("Campo11") = Desde_Comprobante
        fila.Item("Campo12") = Hasta_Comprobante
        fila.Item("Campo13") = Choose(mventa + 1, "Todos", "Contado", "Crédito")
        fila.Item("Numero1") = cotizacionMonedaInf
        Ds.Tables("Cabecera").Rows.Add(fila)
        Return Ds
    End Function

    ''' <summary>
    ''' The same summary as infResumenVentasIVATIENDAS as one table whose column names head the
    ''' exported sheet.
    ''' </summary>
    Public Function infResumenVentasIVATIENDASexcel(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                                    ByVal Desde_Sucursal As String, ByVal Hasta_Sucursal As String, _
                                                    ByVal Desde_Cliente As String, ByVal Hasta_Cliente As String, _
                                                    ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String, _
                                                    ByVal Desde_Moneda As String, ByVal Hasta_Moneda As String, _
                                                    ByVal codMoneda As Long, ByVal NumMoneda As String, ByVal DesMoneda As String, _
                                                    ByVal cotizacionMonedaInf As Decimal, ByVal candecimales As Integer, ByVal condiciones As String, _
                                                    ByVal Desde_Comprobante As String, ByVal Hasta_Comprobante As String, ByVal mventa As Byte) As DataTable
        Return ResumenVentasIVATiendas(EmpCodigo, codMoneda, cotizacionMonedaInf, candecimales, condiciones, mventa)
    End Function

    ''' <summary>
    ''' Sums the sales per branch. A sale in codMoneda keeps its amounts; any other is taken to the
    ''' main currency with its COTIZACION1 and divided by cotizacionMonedaInf, as in
    ''' InfRangoLibroVentasIva. The 10% and 5% parts come from MAGICIVA when the sale has no CODIVA,
    ''' else from its own base and VAT at its PORCENTAJEIVA.
    ''' </summary>
    Private Function ResumenVentasIVATiendas(ByVal EmpCodigo As Long, ByVal codMoneda As Long, ByVal cotizacionMonedaInf As Decimal, ByVal candecimales As Integer, ByVal condiciones As String, ByVal mventa As Byte) As DataTable
        Dim dt As New DataTable("Resumen")
        dt.Columns.Add("Sucursal", GetType(String))
        dt.Columns.Add("Descripcion", GetType(String))
        For Each columna As String In New String() {"Exenta", "Gravada10", "IVA10", "Gravada5", "IVA5", "Total", "Ventas"}
            dt.Columns.Add(columna, GetType(Decimal))
        Next

        Dim Condicion_Venta As String = ""
        Select Case mventa
            Case 1
                Condicion_Venta = " AND ISNULL(V.MODALIDADPAGO, 1) = 0 "
            Case 2
                Condicion_Venta = " AND ISNULL(V.MODALIDADPAGO, 1) <> 0 "
        End Select

        sql = " SELECT RTRIM(ISNULL(S.NUMSUCURSAL, '')) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " ISNULL(V.CODMONEDA, 0) AS CODMONEDA, ISNULL(V.COTIZACION1, 0) AS COTIZACION1, " & _
              " ISNULL(V.IMPORTEEXENTA, 0) AS EXENTA, " & _
              Tasa("(MI.IMPORTE / I.COHEFICIENTE)", "V.IMPORTEBASEIMPO", 10) & " AS GRAVADA10, " & _
              Tasa("MI.IMPUESTO", "V.IMPORTEIVA", 10) & " AS IVA10, " & _
              Tasa("(MI.IMPORTE / I.COHEFICIENTE)", "V.IMPORTEBASEIMPO", 5) & " AS GRAVADA5, " & _
              Tasa("MI.IMPUESTO", "V.IMPORTEIVA", 5) & " AS IVA5, " & _
              " ISNULL(V.IMPORTEEXENTA, 0) + ISNULL(V.IMPORTEBASEIMPO, 0) + ISNULL(V.IMPORTEIVA, 0) AS TOTAL " & _
              " FROM CONVENTAS V " & _
              " INNER JOIN CLIENTES CL ON V.CODCLIENTE = CL.CODCLIENTE " & _
              " INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN MONEDA M ON V.CODMONEDA = M.CODMONEDA " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " WHERE V.CODEMPRESA = @EmpCodigo AND ISNULL(V.ANULADO, 0) = 0 " & Condicion_Venta & condiciones & _
              " ORDER BY S.NUMSUCURSAL "

        cnn = ser.Abrir
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            dar = cmd.ExecuteReader
            Dim tienda As DataRow = Nothing
            While dar.Read
                If tienda Is Nothing OrElse CStr(tienda("Sucursal")) <> CStr(dar("NUMSUCURSAL")) Then
                    tienda = dt.NewRow
                    tienda("Sucursal") = dar("NUMSUCURSAL")
                    tienda("Descripcion") = dar("DESSUCURSAL")
                    For n As Integer = 2 To 8
                        tienda(n) = 0D
                    Next
                    dt.Rows.Add(tienda)
                End If
                Dim columnas() As String = {"EXENTA", "GRAVADA10", "IVA10", "GRAVADA5", "IVA5", "TOTAL"}
                For n As Integer = 0 To columnas.Length - 1
                    Dim importe As Decimal = dar(columnas(n))
                    If codMoneda <> CLng(dar("CODMONEDA")) Then importe = importe * dar("COTIZACION1") / cotizacionMonedaInf
                    tienda(n + 2) = tienda(n + 2) + Math.Round(importe, candecimales)
                Next
                tienda("Ventas") = tienda("Ventas") + 1
            End While
        Finally
            If dar IsNot Nothing Then dar.Close()
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' The part of a sale at the VAT rate porcentaje: from its MAGICIVA lines when CODIVA is null, else
    ''' its own column when its PORCENTAJEIVA is that rate.
    ''' </summary>
    Private Shared Function Tasa(ByVal magic As String, ByVal propio As String, ByVal porcentaje As Integer) As String
        Return " CASE WHEN V.CODIVA IS NULL THEN ISNULL((SELECT SUM(" & magic & ") FROM MAGICIVA MI, IVA I " & _
               " WHERE MI.CODCONVENTAS = V.CODCONVENTAS AND MI.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = " & porcentaje & "), 0) " & _
               " WHEN ISNULL(V.PORCENTAJEIVA, 0) = " & porcentaje & " THEN ISNULL(" & propio & ", 0) ELSE 0 END "
    End Function

End Class
