Partial Public Class Informes

    ''' <summary>
    ''' The branches and PCs inside the ranges of condicion (RangoComprobante.ArmarCondicion, on
    ''' S.NUMSUCURSAL and PC.IP): one Detalle row per branch and PC, and a Cabecera row with the
    ''' descriptions of the four range ends.
    ''' </summary>
    Public Function infRangoComprobante(ByVal Desde_Sucursal As String, ByVal Hasta_Sucursal As String, ByVal Desde_Pc As String, ByVal Hasta_Pc As String, ByVal condicion As String) As DataSet
        Dim Ds As New DsBalance
        Dim fila As DataRow
        cnn = ser.Abrir
        sql = " SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(PC.IP) AS IP, RTRIM(PC.NOMBRE) AS NOMBRE " & _
              " FROM SUCURSAL S, PC " & _
              " WHERE S.CODEMPRESA = @EmpCodigo " & condicion & _
              " ORDER BY S.NUMSUCURSAL, PC.IP "
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@EmpCodigo", Principal.EmpCodigo)
            dar = cmd.ExecuteReader
            Dim Cantidad As Long = 0
            Do While dar.Read = True
                fila = Ds.Tables("Detalle").NewRow
                fila.Item("Campo1") = dar.Item("NUMSUCURSAL")
                fila.Item("Campo2") = dar.Item("DESSUCURSAL")
                fila.Item("Campo3") = dar.Item("IP")
                fila.Item("Campo4") = dar.Item("NOMBRE")
                Ds.Tables("Detalle").Rows.Add(fila)
                Cantidad += 1
            Loop
            fila = Ds.Tables("Cabecera").NewRow
            fila.Item("Campo1") = Principal.EmpDescripcion
            fila.Item("Campo2") = Desde_Sucursal
            fila.Item("Campo3") = Hasta_Sucursal
            fila.Item("Campo4") = Desde_Pc
            fila.Item("Campo5") = Hasta_Pc
            fila.Item("Numero1") = Cantidad
            Ds.Tables("Cabecera").Rows.Add(fila)
        Finally
            If dar IsNot Nothing Then dar.Close()
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return Ds
    End Function

End Class
