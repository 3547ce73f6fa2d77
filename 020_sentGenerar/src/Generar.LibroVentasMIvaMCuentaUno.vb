Imports System.Data.SqlClient

Partial Public Class Generar

    ' Genera Los Asientos automaticos desde los Libros de Ventas.
    Public Function GenerarAsientosLibroVentasMIvaMCuentaUno(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal Codigo_Centro_De_Costos As Long, ByVal candecimal As Integer, ByVal condiciones As String) As String()
        Dim ABD As BD.ABD
        Dim ConexionBD As New SqlConnection
        Dim comando As SqlCommand
        Dim Respuesta(3) As String
        Dim sql As String = ""
        Dim Codasiento, MaxAsiento As Long
        Dim Nuevo As Long
        Dim Movimientos As Integer
        Dim Debe, Haber As String
        Dim NumVentaAnterior As String = ""
        Dim Cotizacion1, Cotizacion2 As String
        Dim Reader As SqlDataReader
        Dim Primera As Boolean = True
        Dim cantidad As String
        Dim ComprobanteAnterior As Long
        'Ini
        ABD = New BD.ABD
        ConexionBD = ABD.Abrir()

        sql = "DECLARE @CODEMPRESA NUMERIC(18) " &
                "SET @CODEMPRESA =" & EmpCodigo &
                " SELECT V.CODCONVENTAS AS CODCONVENTAS, V.NUMVENTA AS NUMVENTA, V.CODCOMPROBANTE AS CODCOMPROBANTE, V.CODMONEDA AS CODMONEDA, V.CODCENTRO AS CODCENTRO, V.CODSUCURSAL AS CODSUCURSAL, CONVERT(VARCHAR(10),V.FECCOMPROBANTE,103) AS FECHACOMPROBANTE, V.COTIZACION1 AS COTIZACION1, V.COTIZACION2 AS COTIZACION2, VD.CODPLANCUENTA AS CODPLANCUENTA, ISNULL(VD.IMPORTEEXENTO,0) + ISNULL(VD.IMPORTENETOGRAVADO,0) AS IMPORTE , " &
                "ISNULL(VD.TIPOMOVIMIENTO,0) AS TIPOMOVIMIENTO, " &
                "SUBSTRING(ISNULL(RTRIM(VD.COMENTARIO),''),1,80) AS COMENTARIO, " &
                "0 AS ORDEN " &
                "FROM CONVENTAS V, CONVENTASDETALLE VD, SUCURSAL S " &
                "WHERE V.CODCONVENTAS = VD.CODCONVENTAS " &
                "AND V.CODSUCURSAL = S.CODSUCURSAL " &
                "AND V.CODEMPRESA = @CODEMPRESA " &
                "AND V.ACCION <> 2 AND V.ACCION <> 1  AND V.ANULADO = 0 " &
                "AND V.CODASIENTO IS NULL " &
                "AND V.CODIVA IS NULL  " &
                "AND V.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE) " &
                condiciones &
                " UNION ALL " &
                "SELECT V.CODCONVENTAS AS CODCONVENTAS, V.NUMVENTA  AS NUMVENTA, V.CODCOMPROBANTE AS CODCOMPROBANTE, V.CODMONEDA AS CODMONEDA, V.CODCENTRO AS CODCENTRO, V.CODSUCURSAL AS CODSUCURSAL, CONVERT(VARCHAR(10),V.FECCOMPROBANTE,103) AS FECHACOMPROBANTE, V.COTIZACION1 AS COTIZACION1, V.COTIZACION2 AS COTIZACION2, ISNULL(I.CUENTADEBE,0) AS CODPLANCUENTA, ISNULL(M.IMPUESTO,0) + 0 AS IMPORTE, 1 AS TIPOMOVIMIENTO, " &
                "SUBSTRING(ISNULL((SELECT MAX(VDT.COMENTARIO) AS COMENTARIO FROM CONVENTASDETALLE VDT WHERE VDT.CODCONVENTAS = V.CODCONVENTAS  /*GROUP BY CODASIENTO*/),''),1,80) AS COMENTARIO, " &
                "1 AS ORDEN " &
                "FROM CONVENTAS V, IVA I , MAGICIVA M, SUCURSAL S " &
                "WHERE V.CODCONVENTAS = M.CODCONVENTAS  " &
                "AND V.CODSUCURSAL = S.CODSUCURSAL " &
                "AND I.CODIVA = M.CODIVA " &
                "AND V.CODEMPRESA = @CODEMPRESA " &
                "AND V.ACCION <> 2 AND V.ACCION <> 1  AND V.ANULADO = 0 " &
                "AND V.CODASIENTO IS NULL " &
                "AND V.CODIVA IS NULL  " &
                "AND V.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE) " &
                condiciones &
                " ORDER BY V.NUMVENTA, V.CODCOMPROBANTE "

        Try
            comando = New SqlCommand(sql, ConexionBD)
            Reader = comando.ExecuteReader

            Try

                While Reader.Read

                    If NumVentaAnterior.Trim <> CStr(Reader.Item("NUMVENTA")).Trim Or ComprobanteAnterior <> Reader.Item("CODCOMPROBANTE") Then

                        NumVentaAnterior = CStr(Reader.Item("NUMVENTA")).Trim
                        ComprobanteAnterior = Reader.Item("CODCOMPROBANTE")

                        ' Extrae las cotizacones, y lo pasa a formato con punto(.) puesto que en 
                        ' Formato con coma(,) la base de datos lo expresa como: 100 y no como: 100.0
                        Cotizacion1 = Reader.Item("COTIZACION1")
                        Cotizacion2 = Reader.Item("COTIZACION2")
                        Cotizacion1 = Cotizacion1.Replace(".", "")
                        Cotizacion1 = Cotizacion1.Replace(",", ".")
                        Cotizacion2 = Cotizacion2.Replace(".", "")
                        Cotizacion2 = Cotizacion2.Replace(",", ".")

                        If Not Primera Then
                            If Not Actualizar(sql) Then
                                Respuesta(1) = -1
                                Respuesta(2) = -1
                                Return Respuesta
                            End If
                        End If

                        Codasiento = sentFuncion.Maximo("CODASIENTO", "ASIENTOS") + 1

                        If Primera = True Then
                            Nuevo = Codasiento
                            Primera = False
                        End If

                        sql = ""
                        Movimientos = 0

                        sql = " " &
                            "DECLARE @INICIO CHAR(30), @FIN CHAR(20), @EMP NUMERIC(9), @NUEVO AS NUMERIC(9) " &
                            "  SET @EMP    = " & EmpCodigo & " " &
                            " SET @INICIO = (SELECT PA.INICIO FROM CONPARAMETRO PA WHERE CODEMPRESA = @EMP) " &
                            "   SET @FIN    = (SELECT PA.FIN FROM CONPARAMETRO PA WHERE CODEMPRESA = @EMP) " &
                            " " & vbTab & "   SET @NUEVO  = (SELECT ISNULL(MAX(NUMASIENTO),0) AS MAXIMO FROM ASIENTOS WHERE CODEMPRESA = @EMP AND FECHAASIENTO BETWEEN @INICIO AND @FIN) " & vbCrLf

                        sql = sql +
                                    " INSERT INTO ASIENTOS(CODASIENTO, CODMONEDA, CODUSUARIO, CODCENTRO, CODSUCURSAL, NUMASIENTO, CODEMPRESA, " &
                                    "FECHAASIENTO, COTIZACION1, COTIZACION2, MARCACIERRE, GENERADO, HISTORICO, FECGRA, ELIMINADO) " &
                                    "VALUES ('" & Codasiento & "', " &
                                    Reader.Item("CODMONEDA") & ", " &
                                    UsuCodigo & ", " &
                                    "" &
                                    Codigo_Centro_De_Costos & ", " &
                                    Reader.Item("CODSUCURSAL") & ", @NUEVO + 1, " &
                                    "" &
                                    EmpCodigo & ", '" &
                                    Reader.Item("FECHACOMPROBANTE") & "', " &
                                    Cotizacion1 & "," & Cotizacion2 & ",0,1,0,GETDATE(),0)" & vbCrLf

                        sql = sql + "UPDATE CONVENTAS SET CODASIENTO = " & Codasiento & " WHERE CODCONVENTAS =" & Reader.Item("CODCONVENTAS") & " " & vbCrLf

                    End If

                    Movimientos = Movimientos + 1

                    cantidad = CStr(Reader.Item("IMPORTE"))
                    cantidad = cantidad.Replace(".", "")
                    cantidad = cantidad.Replace(",", ".")

                    If Reader.Item("TIPOMOVIMIENTO") = 0 Then
                        Haber = cantidad
                        Debe = 0
                    ElseIf Reader.Item("TIPOMOVIMIENTO") = 1 Then
                        Debe = cantidad
                        Haber = 0

                    End If

                    sql = sql + "INSERT INTO " &
                                "DETASIENTO(CODDETASIENTO,CODASIENTO,CODPLANCUENTA,COMENTARIO,IMPORTED,IMPORTEH,ELIMINADO) VALUES(" & Movimientos & "," & Codasiento & "," & Reader.Item("CODPLANCUENTA") & ",'" & Reader.Item("COMENTARIO").ToString.Replace("'", "''") & "'," & "" & Haber & "," & Debe & ",0) "
                End While

                If sql <> "" Then
                    If Not Actualizar(sql) Then
                        Respuesta(1) = -1
                        Respuesta(2) = -1
                        Return Respuesta
                    End If
                End If

                MaxAsiento = Codasiento
                Respuesta(1) = Nuevo
                Respuesta(2) = MaxAsiento

            Catch ex As Exception
                MsgBox(ex.ToString)
                Respuesta(1) = -1
                Respuesta(2) = -1
                Return Respuesta
            Finally
                Reader.Close()
                ConexionBD.Close()
            End Try
        Finally
            ConexionBD.Close()
        End Try
        Return Respuesta
    End Function


End Class
