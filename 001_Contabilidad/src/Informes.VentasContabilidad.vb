Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' The sales of the sales system (VENTAS V) inside condiciones (on V.FECHAVENTA, from
    ''' VentasContabilidad.ArmarCondicion) with the sales-book line each was carried to (CONVENTAS
    ''' by CODVENTA). Detalle: Campo1 sale number, Campo2 date, Campo3 client, Campo4 sales-book
    ''' number (empty when not carried), Numero1 exempt, Numero2 taxed, Numero3 VAT, Numero4 total,
    ''' Numero5 1 when carried. Cabecera: Campo1 company, Numero1 sales, Numero2 of them carried.
    ''' </summary>
    Public Function InfVentasContabilidad(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal condiciones As String, ByVal Tamano_Titulo As String) As DataSet
        Dim Ds As New DataSet
        Ds.ReadXml(Direccion)
        Dim fila As DataRow
        Dim Cantidad, Contabilizadas As Long
        sql = " SELECT RTRIM(V.NUMVENTA) AS NUMVENTA, CONVERT(VARCHAR(10), V.FECHAVENTA, 103) AS FECHAVENTA, " & _
              " RTRIM(ISNULL(CL.APELLIDO, '')) + ' ' + RTRIM(ISNULL(CL.NOMBRE, '')) AS CLIENTE, " & _
              " ISNULL(RTRIM(CV.NUMVENTA), '') AS NUMLIBRO, " & _
              " ISNULL(V.TOTALEXENTA, 0) AS EXENTA, ISNULL(V.TOTALGRAVADA, 0) AS GRAVADA, ISNULL(V.TOTALIVA, 0) AS IVA, " & _
              " ISNULL(V.TOTALEXENTA, 0) + ISNULL(V.TOTALGRAVADA, 0) + ISNULL(V.TOTALIVA, 0) - ISNULL(V.TOTALDESCUENTO, 0) AS TOTAL, " & _
              " CASE WHEN CV.CODCONVENTAS IS NULL THEN 0 ELSE 1 END AS CONTABILIZADA " & _
              " FROM VENTAS V " & _
              " LEFT OUTER JOIN CLIENTES CL ON V.CODCLIENTE = CL.CODCLIENTE " & _
              " LEFT OUTER JOIN CONVENTAS CV ON CV.CODVENTA = V.CODVENTA " & _
              " WHERE V.CODEMPRESA = @EmpCodigo " & condiciones & _
              " ORDER BY V.FECHAVENTA, V.NUMVENTA "
        cnn = ser.Abrir
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            dar = cmd.ExecuteReader
            Do While dar.Read
                fila = Ds.Tables("Detalle").NewRow
                fila.Item("Campo1") = dar("NUMVENTA")
                fila.Item("Campo2") = dar("FECHAVENTA")
                fila.Item("Campo3") = dar("CLIENTE")
                fila.Item("Campo4") = dar("NUMLIBRO")
                fila.Item("Numero1") = dar("EXENTA")
                fila.Item("Numero2") = dar("GRAVADA")
                fila.Item("Numero3") = dar("IVA")
                fila.Item("Numero4") = dar("TOTAL")
                fila.Item("Numero5") = dar("CONTABILIZADA")
                Ds.Tables("Detalle").Rows.Add(fila)
                Cantidad += 1
                Contabilizadas += dar("CONTABILIZADA")
            Loop
        Finally
            If dar IsNot Nothing Then dar.Close()
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        fila = Ds.Tables("Cabecera").NewRow
        fila.Item("Campo1") = EmpDescripcion
        If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
        fila.Item("Numero15") = Val(Tamano_Titulo)
        fila.Item("Numero1") = Cantidad
        fila.Item("Numero2") = Contabilizadas
        Ds.Tables("Cabecera").Rows.Add(fila)
        Return Ds
    End Function

End Class
