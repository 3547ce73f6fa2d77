Imports System.Data.SqlClient
Imports BD
Partial Public Class Generar

    Function GenerarAsientosLibroVentasMIvaMCuentaPorFecha(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal Codigo_Centro_De_Costos As Long, ByVal candecimal As Integer, ByVal condiciones As String, ByVal codMonedaPrincipal As Long) As String()
        Dim ContadorReg As Long, NumeroInicio As Long, NumeroFin As Long
        'CONEXION A LA BASE DE DATOS

        Dim cn As System.Data.SqlClient.SqlConnection
        Dim cmd As System.Data.SqlClient.SqlCommand
        cn = New System.Data.SqlClient.SqlConnection
        cmd = New System.Data.SqlClient.SqlCommand
        Dim reg() As String
        ReDim reg(3)

        Dim sSql As String = ""
        Dim ObjetoConexion As BD.ABD
        Dim cotizacion1, cotizacion2 As String
        Dim dtMoneda As New DataTable

        ' coloca las cotizaciones de las monedas actuales.
        dtMoneda = sentFuncion.Moneda_Cotizacion(EmpCodigo, codMonedaPrincipal, Now.ToShortDateString).Tables("Table")
        cotizacion1 = dtMoneda.Rows(0).Item("Cotizacion1venta")
        cotizacion1 = cotizacion1.Replace(".", "")
        cotizacion1 = cotizacion1.Replace(",", ".")
        cotizacion2 = dtMoneda.Rows(0).Item("Cotizacion2venta")
        cotizacion2 = cotizacion2.Replace(".", "")
        cotizacion2 = cotizacion2.Replace(",", ".")

        ObjetoConexion = New BD.ABD
        cnn = New SqlConnection
        cnn = ObjetoConexion.Abrir()

        sSql = " DECLARE @CODCONVENTAS NUMERIC(25), @NUMVENTA NUMERIC(18) " & vbCrLf _
               & " DECLARE @CODCOMPROBANTE NUMERIC(9), @CODMONEDA NUMERIC(9), @CODCENTRO NUMERIC(9) " & vbCrLf _
               & " DECLARE @CODSUCURSAL NUMERIC(9), @FECHACOMPROBANTE DATETIME, @COTIZACION1 NUMERIC(18,5), @COTIZACION2 NUMERIC(18,5) " & vbCrLf _
               & " DECLARE @CODPLANCUENTA NUMERIC(9), @COMENTARIO CHAR(80), @ORDEN INT " & vbCrLf _
               & " DECLARE @CODASIENTO NUMERIC(25), @CODDETASIENTO NUMERIC(9), @IMPORTEH NUMERIC(18,5), @IMPORTED NUMERIC(18,5) " & vbCrLf _
               & " DECLARE @INICIO DATETIME, @FIN DATETIME, @NUMASIENTO NUMERIC(18) " & vbCrLf _
               & " DECLARE @CODEMPRESA NUMERIC(18), @CODMONEDAP NUMERIC(9), @COTIZACION1P NUMERIC(18,5), @COTIZACION2P NUMERIC(18,5) " & vbCrLf _
               & " DECLARE @IMPORTE NUMERIC(18,5), @CODUSUARIO  NUMERIC(9), @NUMSUCURSAL CHAR(5), @ORDENFECHA DATETIME " & vbCrLf _
               & " DECLARE @CONTADOR INT, @ASIENTOINICIO NUMERIC(25), @ASIENTOFIN NUMERIC(25), @MODALIDADVENTA INT,  " & vbCrLf _
               & " @SUMADEBE NUMERIC(18,5), @SUMAHABER NUMERIC(18,5), @DIF NUMERIC(18,5), @LINDEBE INT, @LINHABER INT " & vbCrLf _
               & " SET @CONTADOR = 0 " & vbCrLf _
               & " SET @CODEMPRESA = " & CStr(EmpCodigo) & " " & vbCrLf _
               & " SET @CODUSUARIO = " & CStr(UsuCodigo) & " " & vbCrLf _
               & " SET @CODCENTRO = " & CStr(Codigo_Centro_De_Costos) & " " & vbCrLf _
               & " SET @CODMONEDAP =  " & CStr(codMonedaPrincipal) & " " & vbCrLf _
               & " SET @COTIZACION1P = " & cotizacion1 & " " & vbCrLf _
               & " SET @COTIZACION2P = " & cotizacion2 & " " & vbCrLf _
               & " DECLARE CURSORASIENTOS CURSOR STATIC FOR " & vbCrLf _
               & " SELECT MAX(V.CODSUCURSAL) AS CODSUCURSAL, " & vbCrLf _
               & " MAX(S.NUMSUCURSAL) AS NUMSUCURSAL, " & vbCrLf _
               & " CAST(V.FECCOMPROBANTE AS DATETIME) AS FECHACOMPROBANTE, " & vbCrLf _
               & " CAST(MAX(V.FECCOMPROBANTE)AS DATETIME) AS ORDENFECHA, " & vbCrLf _
               & " 0 AS MODALIDADVENTA " & vbCrLf _
               & " FROM CONVENTAS V " & vbCrLf _
               & " INNER JOIN CONVENTASDETALLE VD ON  V.CODCONVENTAS = VD.CODCONVENTAS " & vbCrLf _
               & " INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf _
               & " WHERE V.CODEMPRESA = @CODEMPRESA " & vbCrLf _
               & " AND V.ACCION <> 2 AND V.ACCION <> 1  AND V.ANULADO = 0 " & vbCrLf _
               & " AND V.CODASIENTO IS NULL AND V.CODIVA IS NULL " & vbCrLf _
               & " AND (SELECT COUNT(CV.CODCONVENTAS) FROM CONVENTASDETALLE CV WHERE CV.CODCONVENTAS = V.CODCONVENTAS) > 0 " & vbCrLf _
               & " " & condiciones & " " & vbCrLf _
               & " GROUP BY V.FECCOMPROBANTE " & vbCrLf _
               & " ORDER BY ORDENFECHA  " & vbCrLf _
               & " SET @CODASIENTO = (SELECT ISNULL(MAX(CODASIENTO),0) + 1 FROM ASIENTOS) " & vbCrLf _
               & " SET @INICIO = cast((SELECT rtrim(PA.INICIO) FROM CONPARAMETRO PA WHERE CODEMPRESA = @CODEMPRESA) as datetime) " & vbCrLf _
               & " SET @FIN    = cast((SELECT rtrim(PA.FIN) FROM CONPARAMETRO PA WHERE CODEMPRESA = @CODEMPRESA) as datetime) " & vbCrLf _
               & " SET @NUMASIENTO  = (SELECT ISNULL(MAX(NUMASIENTO),0) AS MAXIMO FROM ASIENTOS " & vbCrLf _
               & " WHERE CODEMPRESA = @CODEMPRESA AND FECHAASIENTO BETWEEN cast(@INICIO as datetime) AND cast(@FIN as datetime)) + 1 " & vbCrLf _
               & " SET @ASIENTOINICIO = @CODASIENTO " & vbCrLf _
               & " SET @ASIENTOFIN = 0 " & vbCrLf _
               & " OPEN CURSORASIENTOS " & vbCrLf _
               & " FETCH NEXT FROM CURSORASIENTOS INTO @CODSUCURSAL, @NUMSUCURSAL, @FECHACOMPROBANTE, @ORDENFECHA, @MODALIDADVENTA " & vbCrLf _
               & " WHILE @@FETCH_STATUS = 0 " & vbCrLf _
               & " BEGIN " & vbCrLf _
               & " /*ASIENTO*/ " & vbCrLf _
               & " INSERT INTO ASIENTOS(CODASIENTO, CODMONEDA, CODUSUARIO, CODCENTRO, CODSUCURSAL, NUMASIENTO, " & vbCrLf _
               & " CODEMPRESA, FECHAASIENTO, COTIZACION1, COTIZACION2, MARCACIERRE, GENERADO, HISTORICO, FECGRA, ELIMINADO) " & vbCrLf _
               & " VALUES (@CODASIENTO, @CODMONEDAP , @CODUSUARIO, @CODCENTRO, @CODSUCURSAL, @NUMASIENTO, " & vbCrLf _
               & " @CODEMPRESA, @FECHACOMPROBANTE, @COTIZACION1P, @COTIZACION2P,0,1,0,GETDATE(),0) " & vbCrLf _
               & " SET @COMENTARIO = 'Ventas del dia ' + CONVERT(VARCHAR(10),@FECHACOMPROBANTE,103) " & vbCrLf _
               & " SET @CODDETASIENTO = 0 " & vbCrLf _
               & " SET @SUMADEBE = 0 " & vbCrLf _
               & " SET @SUMAHABER = 0 " & vbCrLf _
               & " SET @DIF = 0 " & vbCrLf _
               & " /*CURSOR DETALLE*/ " & vbCrLf _
               & " DECLARE CURSORDETALLE CURSOR STATIC FOR " & vbCrLf _
               & " SELECT VD.CODPLANCUENTA AS CODPLANCUENTA, " & vbCrLf _
               & " SUM(ROUND(ISNULL(VD.IMPORTEEXENTO * V.COTIZACION1,0),0)) + SUM(ROUND(ISNULL(VD.IMPORTENETOGRAVADO * V.COTIZACION1,0),0)) AS IMPORTE , " & vbCrLf _
               & " 0 AS ORDEN " & vbCrLf _
               & " FROM CONVENTAS V " & vbCrLf _
               & " INNER JOIN CONVENTASDETALLE VD ON V.CODCONVENTAS = VD.CODCONVENTAS " & vbCrLf _
               & " INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf _
               & " WHERE V.CODEMPRESA = @CODEMPRESA " & vbCrLf _
               & " AND V.ACCION <> 2 AND V.ACCION <> 1  AND V.ANULADO = 0 " & vbCrLf _
               & " AND V.CODASIENTO IS NULL AND V.CODIVA IS NULL " & vbCrLf _
               & " AND (SELECT COUNT(CV.CODCONVENTAS) FROM CONVENTASDETALLE CV WHERE CV.CODCONVENTAS = V.CODCONVENTAS) > 0 " & vbCrLf _
               & " AND VD.TIPOMOVIMIENTO = 0  /*Detalle Debe*/ " & vbCrLf _
               & " AND V.FECCOMPROBANTE = @FECHACOMPROBANTE " & vbCrLf _
               & " " & condiciones & " " & vbCrLf _
               & " GROUP BY V.FECCOMPROBANTE, VD.CODPLANCUENTA " & vbCrLf _
               & " UNION ALL " & vbCrLf _
               & " SELECT VD.CODPLANCUENTA AS CODPLANCUENTA, " & vbCrLf _
               & " SUM(ROUND(ISNULL(VD.IMPORTEEXENTO * V.COTIZACION1,0),0)) + SUM(ROUND(ISNULL(VD.IMPORTENETOGRAVADO * V.COTIZACION1,0),0)) AS IMPORTE , " & vbCrLf _
               & " 1 AS ORDEN " & vbCrLf _
               & " FROM CONVENTAS V " & vbCrLf _
               & " INNER JOIN CONVENTASDETALLE VD ON V.CODCONVENTAS = VD.CODCONVENTAS " & vbCrLf _
               & " INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf _
               & " WHERE V.CODEMPRESA = @CODEMPRESA " & vbCrLf _
               & " AND V.ACCION <> 2 AND V.ACCION <> 1  AND V.ANULADO = 0 " & vbCrLf _
               & " AND V.CODASIENTO IS NULL AND V.CODIVA IS NULL " & vbCrLf _
               & " AND (SELECT COUNT(CV.CODCONVENTAS) FROM CONVENTASDETALLE CV WHERE CV.CODCONVENTAS = V.CODCONVENTAS) > 0 " & vbCrLf _
               & " AND VD.TIPOMOVIMIENTO = 1 /*Detalle Haber*/ " & vbCrLf _
               & " AND V.FECCOMPROBANTE = @FECHACOMPROBANTE " & vbCrLf _
               & " " & condiciones & " " & vbCrLf _
               & " GROUP BY V.FECCOMPROBANTE, VD.CODPLANCUENTA " & vbCrLf _
               & " UNION ALL " & vbCrLf _
               & " SELECT ISNULL(I.CUENTADEBE,0) AS CODPLANCUENTA, " & vbCrLf _
               & " SUM(ROUND(ISNULL(M.IMPUESTO * V.COTIZACION1,0),0)) + 0 AS IMPORTE, " & vbCrLf _
               & " 1 AS ORDEN  /*Detalle haber Importe Iva*/ " & vbCrLf _
               & " FROM CONVENTAS V " & vbCrLf _
               & " INNER JOIN MAGICIVA M ON V.CODCONVENTAS = M.CODCONVENTAS " & vbCrLf _
               & " INNER JOIN IVA I  ON I.CODIVA = M.CODIVA " & vbCrLf _
               & " INNER JOIN SUCURSAL S ON V.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf _
               & " WHERE V.CODEMPRESA = @CODEMPRESA " & vbCrLf _
               & " AND V.ACCION <> 2 AND V.ACCION <> 1  AND V.ANULADO = 0 " & vbCrLf _
               & " AND V.CODASIENTO IS NULL AND V.CODIVA IS NULL " & vbCrLf _
               & " AND (SELECT COUNT(CV.CODCONVENTAS) FROM CONVENTASDETALLE CV WHERE CV.CODCONVENTAS = V.CODCONVENTAS) > 0 " & vbCrLf _
               & " AND V.FECCOMPROBANTE = @FECHACOMPROBANTE " & vbCrLf _
               & " " & condiciones & " " & vbCrLf _
               & " GROUP BY V.FECCOMPROBANTE, I.CUENTADEBE " & vbCrLf _
               & " ORDER BY ORDEN " & vbCrLf _
               & " OPEN CURSORDETALLE " & vbCrLf _
               & " FETCH NEXT FROM CURSORDETALLE INTO @CODPLANCUENTA, @IMPORTE, @ORDEN " & vbCrLf _
               & " WHILE @@FETCH_STATUS = 0 " & vbCrLf _
               & " BEGIN " & vbCrLf _
               & " IF @ORDEN = 0 " & vbCrLf _
               & " BEGIN " & vbCrLf _
               & " SET @CODDETASIENTO = @CODDETASIENTO + 1 " & vbCrLf _
               & " INSERT INTO DETASIENTO(CODDETASIENTO,CODASIENTO,CODPLANCUENTA,COMENTARIO,IMPORTED,IMPORTEH,ELIMINADO) " & vbCrLf _
               & " VALUES(@CODDETASIENTO,@CODASIENTO,@CODPLANCUENTA,@COMENTARIO, @IMPORTE,0,0) " & vbCrLf _
               & " SET @SUMADEBE = @SUMADEBE + @IMPORTE " & vbCrLf _
               & " SET @LINDEBE = @CODDETASIENTO " & vbCrLf _
               & " END " & vbCrLf _
               & " ELSE " & vbCrLf _
               & " BEGIN " & vbCrLf _
               & " SET @CODDETASIENTO = @CODDETASIENTO + 1 " & vbCrLf _
               & " INSERT INTO DETASIENTO(CODDETASIENTO,CODASIENTO,CODPLANCUENTA,COMENTARIO,IMPORTED,IMPORTEH,ELIMINADO) " & vbCrLf _
               & " VALUES(@CODDETASIENTO,@CODASIENTO,@CODPLANCUENTA,@COMENTARIO, 0,@IMPORTE,0) " & vbCrLf _
               & " SET @SUMAHABER = @SUMAHABER + @IMPORTE " & vbCrLf _
               & " SET @LINHABER = @CODDETASIENTO " & vbCrLf _
               & " END " & vbCrLf _
               & " FETCH NEXT FROM CURSORDETALLE INTO @CODPLANCUENTA, @IMPORTE, @ORDEN " & vbCrLf _
               & " END " & vbCrLf _
               & " CLOSE CURSORDETALLE " & vbCrLf _
               & " DEALLOCATE CURSORDETALLE " & vbCrLf _
               & "/*IF @SUMAHABER > @SUMADEBE " & vbCrLf _
               & " BEGIN " & vbCrLf _
               & "    SET @DIF = @SUMAHABER - @SUMADEBE " & vbCrLf _
               & "    UPDATE DETASIENTO SET IMPORTEH = IMPORTEH - @DIF WHERE CODASIENTO = @CODASIENTO AND CODDETASIENTO = @LINHABER " & vbCrLf _
               & " END " & vbCrLf _
               & "IF @SUMAHABER < @SUMADEBE " & vbCrLf _
               & " BEGIN " & vbCrLf _
               & "    SET @DIF = @SUMADEBE  - @SUMAHABER " & vbCrLf _
               & " UPDATE DETASIENTO SET IMPORTED = IMPORTED - @DIF WHERE CODASIENTO = @CODASIENTO AND CODDETASIENTO = @LINDEBE " & vbCrLf _
               & " END */" & vbCrLf _
               & " /*UPDATE DE CONVENTAS*/ " & vbCrLf _
               & " UPDATE CONVENTAS SET CODASIENTO = @CODASIENTO " & vbCrLf _
               & " WHERE CODCONVENTAS IN(SELECT V.CODCONVENTAS FROM CONVENTAS V, CONVENTASDETALLE VD, SUCURSAL S  " & vbCrLf _
               & " WHERE V.CODCONVENTAS = VD.CODCONVENTAS " & vbCrLf _
               & " AND V.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf _
               & " AND V.CODEMPRESA = @CODEMPRESA " & vbCrLf _
               & " AND V.ACCION <> 2 AND V.ACCION <> 1  AND V.ANULADO = 0 " & vbCrLf _
               & " AND V.CODASIENTO IS NULL AND V.CODIVA IS NULL " & vbCrLf _
               & " AND V.FECCOMPROBANTE = @FECHACOMPROBANTE " & vbCrLf _
               & " " & condiciones & " " & vbCrLf _
               & " AND (SELECT COUNT(CV.CODCONVENTAS) FROM CONVENTASDETALLE CV WHERE CV.CODCONVENTAS = V.CODCONVENTAS) > 0 " & vbCrLf _
               & " GROUP BY V.CODCONVENTAS) " & vbCrLf _
               & " SET @ASIENTOFIN = @CODASIENTO " & vbCrLf _
               & " SET @CODASIENTO = @CODASIENTO + 1 " & vbCrLf _
               & " SET @NUMASIENTO = @NUMASIENTO + 1 " & vbCrLf _
               & " SET @CODDETASIENTO = 0 " & vbCrLf _
               & " SET @CONTADOR = @CONTADOR + 1 " & vbCrLf _
               & " FETCH NEXT FROM CURSORASIENTOS INTO @CODSUCURSAL, @NUMSUCURSAL, @FECHACOMPROBANTE, @ORDENFECHA, @MODALIDADVENTA " & vbCrLf _
               & " END " & vbCrLf _
               & " CLOSE CURSORASIENTOS " & vbCrLf _
               & " DEALLOCATE CURSORASIENTOS " & vbCrLf _
               & " SELECT @CONTADOR AS CONTADOR, @ASIENTOINICIO AS ASIENTOINICIO, @ASIENTOFIN AS ASIENTOFIN "


        Dim trans As SqlTransaction
        Try

            trans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsiento")

            cmd.Connection = cnn
            cmd.Transaction = trans
            cmd.CommandText = sSql
            cmd.CommandTimeout = 300000
            dr = cmd.ExecuteReader()
            Dim sError As String = ""

            Try
                dr.Read()
                ContadorReg = dr.Item("CONTADOR")
                NumeroInicio = dr.Item("ASIENTOINICIO")
                NumeroFin = dr.Item("ASIENTOFIN")
            Catch ex As Exception
                MsgBox(ex.ToString)
                reg(1) = -1 'Error en la generacion de asientos
                reg(2) = -1 'Error en la generacion de asientos
                Return reg

            Finally
                dr.Close()
            End Try


            Try
                If ContadorReg = 0 Then
                    reg(1) = 0 'Numero de aserntos inicial
                    reg(2) = 0 'Numero de aserntos final
                    Return reg
                Else
                    reg(1) = NumeroInicio 'Numero de aserntos inicial
                    reg(2) = NumeroFin 'Numero de aserntos final
                End If

                trans.Commit()

            Catch ex As Exception
                reg(1) = -1 'Error en la generacion de asientos
                reg(2) = -1 'Error en la generacion de asientos
                Try
                    trans.Rollback("GenerarAsiento")
                Catch ex2 As SqlException
                    If Not trans.Connection Is Nothing Then
                        MsgBox(ex2.ToString)
                        reg(1) = -1 'Error en la generacion de asientos
                        reg(2) = -1 'Error en la generacion de asientos
                        Return reg
                    End If
                Finally

                End Try

            Finally
                dr.Close()
                cnn.Close()
            End Try
        Catch ex As SqlException
            MsgBox(ex.ToString)
        Finally
            cnn.Close()
        End Try
        Return reg
    End Function

    Function ReversionAsientosLibroVentasMIvaMCuentaPorFechaPorSucursal(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal condiciones As String) As String()
        Dim NumerordCount As Long
        'CONEXION A LA BASE DE DATOS

        Dim cn As System.Data.SqlClient.SqlConnection
        Dim cmd As System.Data.SqlClient.SqlCommand
        cn = New System.Data.SqlClient.SqlConnection
        cmd = New System.Data.SqlClient.SqlCommand
        Dim reg() As String
        ReDim reg(3)

        Dim sSql As String = ""
        Dim ObjetoConexion As BD.ABD

        ObjetoConexion = New BD.ABD
        cnn = New SqlConnection
        cnn = ObjetoConexion.Abrir()

        sSql = " DECLARE @CODASIENTOELI NUMERIC(25), @CODMONEDA NUMERIC(9), @CODCENTRO NUMERIC(9) " & vbCrLf _
               & " DECLARE @CODSUCURSAL NUMERIC(9), @FECHAASIENTO DATETIME, @COTIZACION1 NUMERIC(18,5), @COTIZACION2 NUMERIC(18,5) " & vbCrLf _
               & " DECLARE @CODPLANCUENTA NUMERIC(9), @COMENTARIO CHAR(80) " & vbCrLf _
               & " DECLARE @CODASIENTO NUMERIC(25), @CODDETASIENTO NUMERIC(9), @IMPORTEH NUMERIC(18,5), @IMPORTED NUMERIC(18,5) " & vbCrLf _
               & " DECLARE @INICIO DATETIME, @FIN DATETIME, @NUMASIENTO NUMERIC(18) " & vbCrLf _
               & " DECLARE @CODEMPRESA NUMERIC(18), @CODUSUARIO  NUMERIC(9), @USUARIO NUMERIC(9) " & vbCrLf _
               & " DECLARE @MARCACIERRE INT, @GENERADO INT, @HISTORICO INT, @ELIMINADO INT, @FECGRA DATETIME " & vbCrLf _
               & " DECLARE @TABLEASIENTO TABLE (NUMERO NUMERIC(25)) " & vbCrLf _
               & " SET @CODEMPRESA = " & CStr(EmpCodigo) & " " & vbCrLf _
               & " SET @USUARIO = " & CStr(UsuCodigo) & " " & vbCrLf _
               & " DECLARE CURSORASIENTOS CURSOR STATIC FOR " & vbCrLf _
               & " SELECT MAX(A.CODASIENTO) AS CODASIENTO, MAX(A.CODMONEDA) AS CODMONEDA, " & vbCrLf _
               & " MAX(A.CODUSUARIO) AS CODUSUARIO, " & vbCrLf _
               & " MAX(A.CODCENTRO) AS CODCENTRO, MAX(A.CODSUCURSAL) AS CODSUCURSAL, " & vbCrLf _
               & " MAX(A.NUMASIENTO) AS NUMASIENTO, MAX(A.FECHAASIENTO) AS FECHAASIENTO, " & vbCrLf _
               & " MAX(A.COTIZACION2) AS COTIZACION2, MAX(A.COTIZACION1) AS COTIZACION1, " & vbCrLf _
               & " MAX(A.MARCACIERRE) AS MARCACIERRE, MAX(A.GENERADO) AS GENERADO, MAX(A.HISTORICO) AS HISTORICO, " & vbCrLf _
               & " MAX(A.FECGRA) AS FECGRA, MAX(A.ELIMINADO) AS ELIMINADO " & vbCrLf _
               & " FROM CONVENTAS V, CONVENTASDETALLE VD, SUCURSAL S, ASIENTOS A " & vbCrLf _
               & " WHERE V.CODCONVENTAS = VD.CODCONVENTAS " & vbCrLf _
               & " AND V.CODSUCURSAL = S.CODSUCURSAL " & vbCrLf _
               & " AND V.CODASIENTO = A.CODASIENTO " & vbCrLf _
               & " AND V.CODEMPRESA = @CODEMPRESA  " & condiciones & " " & vbCrLf _
               & " AND V.ACCION <> 2 AND V.ACCION <> 1  AND V.ANULADO = 0 " & vbCrLf _
               & " AND V.CODASIENTO IS NOT NULL AND V.CODIVA IS NULL " & vbCrLf _
               & " GROUP BY A.CODASIENTO " & vbCrLf _
               & " ORDER BY A.CODASIENTO " & vbCrLf _
               & " SET @CODASIENTOELI = (SELECT ISNULL(MAX(CODASIENTOELI),0) + 1 FROM ASIENTOSELI) " & vbCrLf _
               & " OPEN CURSORASIENTOS " & vbCrLf _
               & " FETCH NEXT FROM CURSORASIENTOS INTO @CODASIENTO, @CODMONEDA, @CODUSUARIO, @CODCENTRO, " & vbCrLf _
               & " @CODSUCURSAL, @NUMASIENTO, @FECHAASIENTO, @COTIZACION1, @COTIZACION2, @MARCACIERRE, @GENERADO, @HISTORICO, @FECGRA, @ELIMINADO " & vbCrLf _
               & " WHILE @@FETCH_STATUS = 0 " & vbCrLf _
               & " BEGIN " & vbCrLf _
               & " /*ASIENTOELI*/ " & vbCrLf _
               & " INSERT INTO ASIENTOSELI (CODASIENTOELI, CODASIENTO, CODSUCURSAL, CODCENTRO, CODUSUARIO, CODEMPRESA, CODMONEDA, NUMASIENTO, " & vbCrLf _
               & " FECHAASIENTO, COTIZACION1, COTIZACION2, MARCACIERRE, GENERADO, HISTORICO, FECGRA, FECELIMINADO, USUELIMINADO, ELIMINADO) " & vbCrLf _
               & " VALUES (@CODASIENTOELI, @CODASIENTO, @CODSUCURSAL , @CODCENTRO, @CODUSUARIO, @CODEMPRESA, @CODMONEDA, @NUMASIENTO, " & vbCrLf _
               & " @FECHAASIENTO, @COTIZACION1, @COTIZACION2,@MARCACIERRE,@GENERADO,@HISTORICO,@FECGRA, GETDATE(),@USUARIO,@ELIMINADO) " & vbCrLf _
               & " /*CURSOR DETALLE*/ " & vbCrLf _
               & " DECLARE CURSORDETALLE CURSOR STATIC FOR " & vbCrLf _
               & " SELECT D.CODDETASIENTO AS CODDETASIENTO, " & vbCrLf _
               & " D.CODPLANCUENTA AS CODPLANCUENTA, " & vbCrLf _
               & " RTRIM(D.COMENTARIO) AS COMENTARIO, " & vbCrLf _
               & " D.IMPORTED AS IMPORTED, " & vbCrLf _
               & " D.IMPORTEH AS IMPORTEH " & vbCrLf _
               & " FROM DETASIENTO D " & vbCrLf _
               & " WHERE D.CODASIENTO = @CODASIENTO " & vbCrLf _
               & " OPEN CURSORDETALLE " & vbCrLf _
               & " FETCH NEXT FROM CURSORDETALLE INTO @CODDETASIENTO, @CODPLANCUENTA, @COMENTARIO, @IMPORTED, @IMPORTEH " & vbCrLf _
               & " WHILE @@FETCH_STATUS = 0 " & vbCrLf _
               & " BEGIN " & vbCrLf _
               & " /*DETASIENTOELI*/ " & vbCrLf _
               & " INSERT INTO DETASIENTOELI(CODDETASIENTOELI,CODASIENTOELI,CODASIENTO,CODPLANCUENTA,IMPORTED,IMPORTEH,COMENTARIO) " & vbCrLf _
               & " VALUES(@CODDETASIENTO,@CODASIENTOELI,@CODASIENTO,@CODPLANCUENTA,@IMPORTED,@IMPORTEH,@COMENTARIO) " & vbCrLf _
               & " FETCH NEXT FROM CURSORDETALLE INTO @CODDETASIENTO, @CODPLANCUENTA, @COMENTARIO, @IMPORTED, @IMPORTEH " & vbCrLf _
               & " END " & vbCrLf _
               & " CLOSE CURSORDETALLE " & vbCrLf _
               & " DEALLOCATE CURSORDETALLE " & vbCrLf _
               & " /*UPDATE DE CONVENTAS*/ " & vbCrLf _
               & " UPDATE CONVENTAS SET CODASIENTO = NULL " & vbCrLf _
               & " WHERE CODASIENTO = @CODASIENTO " & vbCrLf _
               & " /*ELIMINACION DE DETASIENTO*/ " & vbCrLf _
               & " DELETE FROM DETASIENTO WHERE CODASIENTO = @CODASIENTO " & vbCrLf _
               & " DELETE FROM ASIENTOS WHERE CODASIENTO = @CODASIENTO " & vbCrLf _
               & " /*Insert en table*/ " & vbCrLf _
               & " INSERT INTO @TABLEASIENTO(NUMERO) " & vbCrLf _
               & " VALUES(@NUMASIENTO) " & vbCrLf _
               & " SET @CODASIENTOELI = @CODASIENTOELI + 1 " & vbCrLf _
               & " FETCH NEXT FROM CURSORASIENTOS INTO @CODASIENTO, @CODMONEDA, @CODUSUARIO, @CODCENTRO, " & vbCrLf _
               & " @CODSUCURSAL, @NUMASIENTO, @FECHAASIENTO, @COTIZACION1, @COTIZACION2, @MARCACIERRE, @GENERADO, @HISTORICO, @FECGRA, @ELIMINADO " & vbCrLf _
               & " END " & vbCrLf _
               & " CLOSE CURSORASIENTOS " & vbCrLf _
               & " DEALLOCATE CURSORASIENTOS " & vbCrLf _
               & " SELECT NUMERO, (SELECT COUNT(*) FROM @TABLEASIENTO) AS CANTIDAD FROM @TABLEASIENTO "

        Dim trans As SqlTransaction
        Dim Arreglo As Long
        Try

            trans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "RevertirAsiento")
            cmd.Connection = cnn
            cmd.Transaction = trans
            cmd.CommandText = sSql
            cmd.CommandTimeout = 999999999
            dr = cmd.ExecuteReader()
            Dim sError As String = ""

            Dim conta2 As Long
            conta2 = 1

            Try
                While dr.Read()
                    NumerordCount = dr.Item("CANTIDAD")
                    Arreglo = dr.Item("NUMERO")
                    a(conta2) = dr.Item("NUMERO")
                    conta2 = conta2 + 1
                End While
            Catch ex As Exception
                MsgBox(ex.ToString)
                a(1) = -1 'Error en la generacion de asientos
                Return a
            Finally
                dr.Close()
            End Try

            Try

                If NumerordCount = 0 Then
                    a(1) = 0
                End If

                trans.Commit()
            Catch ex As Exception
                Try
                    trans.Rollback("RevertirAsiento")
                Catch ex2 As SqlException
                    If Not trans.Connection Is Nothing Then
                        MsgBox(ex2.ToString)
                        a(1) = -1 'Error en la generacion de asientos
                        Return a
                    End If
                Finally

                End Try
            Finally
                dr.Close()
                cnn.Close()
            End Try
        Catch ex As SqlException
            MsgBox(ex.ToString)
            a(1) = -1 'Error en la generacion de asientos
        Finally
            cnn.Close()
        End Try
        Return a

    End Function
End Class
