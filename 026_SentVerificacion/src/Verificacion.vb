Imports BD
Public Class Verificacion
    Private sql As String
    Private cmd As SqlClient.SqlCommand
    Private dr As SqlClient.SqlDataReader
    Private da As SqlClient.SqlDataAdapter
    Private cnn As SqlClient.SqlConnection
    Private cnn2 As SqlClient.SqlConnection
    Private ser As New BD.ABD
    Private max As New Funcion.Funcion
    Private sentFuncion As New Funcion.Funcion
    Private sentFuncion2 As New Funcion.Cadenas
    Private codA As Long
    Private costo_promedio As Decimal
    Private ds As DataSet
    Private myTrans As SqlClient.SqlTransaction
    Private sqlc As SqlClient.SqlConnection
    Private strFecha As String
    Private formato As New System.Globalization.CultureInfo("es-PY", True)
    Private fecha As Date
    Private b As Date
    Private cantidad, costo, costopromedio As Decimal
    Dim dt As DataTable

    Public Sub New()
        ser = New BD.ABD
        cmd = New SqlClient.SqlCommand
        sqlc = New SqlClient.SqlConnection
    End Sub
    Function VerificacionPrevia(ByVal codigo_empresa As Long, ByVal desde As String, ByVal hasta As String) As DataTable
        Dim desc As String = "                   "
        Dim hasc As String = "ZZZZZZZZZZZZZZZZZZZ"
        dt = New DataTable
        dt.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        sql = ""
        sql = " DECLARE  @NUMSUCURSAL VARCHAR(10), " & _
                " @DESVENDEDOR VARCHAR(60), " & _
                " @FECHADESDE DATETIME, " & _
                " @FECHAHASTA DATETIME, " & _
            " @CODUSUARIO NUMERIC(18), " & _
                " @USUARIO NUMERIC(18), " & _
                " @CODEMPRESA NUMERIC(18), " & _
                " @CODSUCURSAL NUMERIC(18), " & _
                " @CODVENDEDOR NUMERIC(18) " & _
                " DECLARE @HASTA DATETIME, @DESPRODUCTO VARCHAR(25), @HASPRODUCTO VARCHAR(25), " & _
               "                @DESSUCURSAL VARCHAR(5), @HASSUCURSAL VARCHAR(5), @empre numeric(9)" & _
              "                SET @EMPRE  = " & codigo_empresa & _
               "                SET @HASTA  = GETDATE()" & _
               "                SET @FECHADESDE = @PDESDE " & _
               "                 SET @FECHAHASTA = @PHASTA " & _
  "   select MAX(NUMASIENTO) AS NUMERO, MAX(COMENTARIO) AS DESCRIPCION, MAX(A.FECHAASIENTO) AS FECHAASIENTO,MAX(NUMASIENTO) AS CODIGO, " & _
  " SUM(IMPORTED) AS SUMADEBE,SUM(importeh) AS SUMAHABER,SUM(importeh)-SUM(IMPORTED) AS DIFERENCIA,  " & _
  " ISNULL((SELECT max(CO.NUMCOMPROBANTE) FROM MOVIASIENTOMOVI MA INNER JOIN COBRANZAS CO ON CO.CODCOBRANZA = MA.CODCOBRANZA WHERE CODASIENTO = MAX(CV.CODASIENTO)),0) as cobro," & _
  " ISNULL((SELECT max(CO.NUMCOMPROBANTE) FROM MOVIASIENTOMOVI  MA INNER JOIN PAGANZAS CO ON CO.CODPAGANZAS = MA.CODPAGANZAS WHERE CODASIENTO = MAX(CV.CODASIENTO)),0) as pago," & _
  " ISNULL((SELECT max(CO.NUMDEVOLUCION) FROM MOVIASIENTOMOVI  MA INNER JOIN DEVOLUCIONCOMPRA CO ON CO.CODDEVOLUCION = MA.CODDEVOLUCION WHERE CODASIENTO = MAX(CV.CODASIENTO)),0) as DEVOLUCIONCOMPRA," & _
  " ISNULL((SELECT max(CO.NUMDEVOLUCION) FROM MOVIASIENTOMOVI  MA INNER JOIN DEVOLUCION CO ON CO.CODDEVOLUCION = MA.CODDEVOLUCION WHERE CODASIENTO = MAX(CV.CODASIENTO)),0) as DEVOLUCIONVENTA," & _
  " ISNULL((SELECT max(CO.NUMBOLETA) FROM MOVIASIENTOMOVI  MA INNER JOIN DEBITOS CO ON CO.CODDEBITO = MA.CODDEBITO WHERE CODASIENTO = MAX(CV.CODASIENTO)),0) as CHEQUE," & _
  " ISNULL((SELECT max(CO.NUMDEPOSITO) FROM MOVIASIENTOMOVI  MA INNER JOIN CREDITOS CO ON CO.CODCREDITO = MA.CODCREDITO WHERE CODASIENTO = MAX(CV.CODASIENTO)),0) as DEPOSITO," & _
  " ISNULL((SELECT max(CODCIERRESUELDO) FROM MOVIASIENTOMOVI WHERE CODASIENTO = MAX(CV.CODASIENTO)),0) as SUELDO" & _
  " from detASIENTO d" & _
  " inner join ASIENTOS a on a.CODASIENTO = d.codasiento" & _
  " inner join MOVIASIENTO CV on CV.CODASIENTOCONTA = A.codasiento" & _
 "  where a.FECHAASIENTO>=@fechadesde and a.FECHAASIENTO<=@fechahasta" & _
  " group by d.CODASIENTO        " & _
 "  having(SUM(IMPORTED) <> SUM(importeh))" & _
 "  AND  (SUM(IMPORTED)-SUM(importeh)>=0 OR " & _
 "  SUM(IMPORTEH)-SUM(importeD)>=0)"


        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@PDESDE", If(desde, String.Empty))
            cmd.Parameters.AddWithValue("@PHASTA", If(hasta, String.Empty))
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)
            cnn.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function
    Function VerificacionPreviaVentas(ByVal codigo_empresa As Long, ByVal desde As String, ByVal hasta As String) As DataTable
        Dim desc As String = "                   "
        Dim hasc As String = "ZZZZZZZZZZZZZZZZZZZ"
        dt = New DataTable
        dt.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        sql = ""
        sql = " DECLARE  @NUMSUCURSAL VARCHAR(10), " & _
                " @DESVENDEDOR VARCHAR(60), " & _
                " @FECHADESDE DATETIME, " & _
                " @FECHAHASTA DATETIME, " & _
            " @CODUSUARIO NUMERIC(18), " & _
                " @USUARIO NUMERIC(18), " & _
                " @CODEMPRESA NUMERIC(18), " & _
                " @CODSUCURSAL NUMERIC(18), " & _
                " @CODVENDEDOR NUMERIC(18) " & _
                " DECLARE @HASTA DATETIME, @DESPRODUCTO VARCHAR(25), @HASPRODUCTO VARCHAR(25), " & _
               "                @DESSUCURSAL VARCHAR(5), @HASSUCURSAL VARCHAR(5), @empre numeric(9)" & _
              "                SET @EMPRE  = " & codigo_empresa & _
               "                SET @HASTA  = GETDATE()" & _
               "                SET @FECHADESDE = @PDESDE " & _
               "                 SET @FECHAHASTA = @PHASTA " & _
      "   select MAX(NUMASIENTO) AS NUMERO, MAX(COMENTARIO) AS DESCRIPCION, MAX(A.FECHAASIENTO) AS FECHAASIENTO,MAX(NUMASIENTO) AS CODIGO, " & _
      " SUM(IMPORTED) AS SUMADEBE,SUM(importeh) AS SUMAHABER,SUM(importeh)-SUM(IMPORTED) AS DIFERENCIA  " & _
      " from detASIENTO d" & _
      " inner join ASIENTOS a on a.CODASIENTO = d.codasiento" & _
      " inner join CONVENTAS CV on CV.CODASIENTO = A.codasiento" & _
      " inner join VENTAS V on V.CODVENTA = CV.CODVENTA" & _
     "  where a.FECHAASIENTO>=@fechadesde and a.FECHAASIENTO<=@fechahasta" & _
      " group by d.CODASIENTO        " & _
     "  having(SUM(IMPORTED) <> SUM(importeh))" & _
     "  AND  (SUM(IMPORTED)-SUM(importeh)>=0 OR " & _
     "  SUM(IMPORTEH)-SUM(importeD)>=0)"


        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@PDESDE", If(desde, String.Empty))
            cmd.Parameters.AddWithValue("@PHASTA", If(hasta, String.Empty))
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)
            cnn.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function
    Function VerificacionPreviaCompras(ByVal codigo_empresa As Long, ByVal desde As String, ByVal hasta As String) As DataTable
        Dim desc As String = "                   "
        Dim hasc As String = "ZZZZZZZZZZZZZZZZZZZ"
        dt = New DataTable
        dt.Rows.Clear()
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        sql = ""
        sql = " DECLARE  @NUMSUCURSAL VARCHAR(10), " & _
                " @DESVENDEDOR VARCHAR(60), " & _
                " @FECHADESDE DATETIME, " & _
                " @FECHAHASTA DATETIME, " & _
            " @CODUSUARIO NUMERIC(18), " & _
                " @USUARIO NUMERIC(18), " & _
                " @CODEMPRESA NUMERIC(18), " & _
                " @CODSUCURSAL NUMERIC(18), " & _
                " @CODVENDEDOR NUMERIC(18) " & _
                " DECLARE @HASTA DATETIME, @DESPRODUCTO VARCHAR(25), @HASPRODUCTO VARCHAR(25), " & _
               "                @DESSUCURSAL VARCHAR(5), @HASSUCURSAL VARCHAR(5), @empre numeric(9)" & _
              "                SET @EMPRE  = " & codigo_empresa & _
               "                SET @HASTA  = GETDATE()" & _
               "                SET @FECHADESDE = @PDESDE " & _
               "                 SET @FECHAHASTA = @PHASTA " & _
  "   select MAX(NUMASIENTO) AS NUMERO, MAX(COMENTARIO) AS DESCRIPCION, MAX(A.FECHAASIENTO) AS FECHAASIENTO,MAX(NUMASIENTO) AS CODIGO, " & _
  " SUM(IMPORTED) AS SUMADEBE,SUM(importeh) AS SUMAHABER,SUM(importeh)-SUM(IMPORTED) AS DIFERENCIA  " & _
  " from detASIENTO d" & _
  " inner join ASIENTOS a on a.CODASIENTO = d.codasiento" & _
  " inner join CONCOMPRAS CV on CV.CODASIENTO = A.codasiento" & _
  " inner join COMPRAS V on V.CODCOMPRA = CV.CODCOMPRA" & _
 "  where a.FECHAASIENTO>=@fechadesde and a.FECHAASIENTO<=@fechahasta" & _
  " group by d.CODASIENTO        " & _
 "  having(SUM(IMPORTED) <> SUM(importeh))" & _
 "  AND  (SUM(IMPORTED)-SUM(importeh)>=0 OR " & _
 "  SUM(IMPORTEH)-SUM(importeD)>=0)"


        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@PDESDE", If(desde, String.Empty))
            cmd.Parameters.AddWithValue("@PHASTA", If(hasta, String.Empty))
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)
            cnn.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function
    Function VerificacionGeneral(ByVal codigo_empresa As Long, ByVal Condicion As String, ByVal codigo As String) As Long
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        Me.myTrans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarVerificacion")
        Me.cmd.Connection = cnn
        Me.cmd.Transaction = Me.myTrans
        Dim desc As String = "                   "
        Dim hasc As String = "ZZZZZZZZZZZZZZZZZZZ"
        If codigo.Trim.Length > 0 Then
            desc = codigo
            hasc = codigo
        End If
        Try
            sql = ""
            sql = " DECLARE  @NUMSUCURSAL VARCHAR(10), @codigo VARCHAR(25), " & _
                " @DESVENDEDOR VARCHAR(60), " & _
                " @FECHA DATETIME, " & _
            " @CODUSUARIO NUMERIC(18), " & _
                " @USUARIO NUMERIC(18), " & _
                " @CODEMPRESA NUMERIC(18), " & _
                " @CODSUCURSAL NUMERIC(18), " & _
                " @CODVENDEDOR NUMERIC(18) " & _
                " DECLARE CURSOR_LOCO CURSOR STATIC FOR " & _
             " select NUMSUCURSAL from SUCURSAL " & Condicion & _
              " AND CODEMPRESA = " & codigo_empresa & _
                " OPEN CURSOR_LOCO " & _
                " FETCH NEXT FROM CURSOR_LOCO INTO @NUMSUCURSAL " & _
                " WHILE @@FETCH_STATUS " & _
                " = 0 " & _
                " BEGIN " & _
                " DECLARE @HASTA DATETIME, @DESPRODUCTO VARCHAR(25), @HASPRODUCTO VARCHAR(25), " & _
               "                @DESSUCURSAL VARCHAR(5), @HASSUCURSAL VARCHAR(5), @empre numeric(9)" & _
              "                SET @EMPRE  = " & codigo_empresa & _
               "                SET @HASTA  = GETDATE()" & _
               "                SET @DESPRODUCTO = @PDESPRODUCTO " & _
               "                SET @HASPRODUCTO = @PHASPRODUCTO " & _
                "                SET @DESSUCURSAL = @NUMSUCURSAL" & _
                "                SET @HASSUCURSAL = @NUMSUCURSAL" & _
"  		UPDATE PRODUCTOSUCURSAL SET CANTIDAD = " & _
                "(isnull((select sum(CD.CANTIDADCOMPRA) from COMPRASDETALLE cd, COMPRAS C where C.estado IS NULL AND " & _
                "C.codempresa = @empre and " & _
                "C.codcompra = cd.codcompra AND p.codproducto = cd.codproducto AND " & _
                " P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = C.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), C.FECHACOMPRA, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
  "	      -isnull((select sum(VD.CANTIDADVENTA) from VENTASDETALLE Vd, " & _
                "VENTAS V where (v.estado = 0 or v.estado = 9) and V.codempresa = @empre and " & _
                "V.codventa = Vd.codventa AND p.codproducto = vd.codproducto AND " & _
                " P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = v.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), v.fechaventa,103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
               " +isnull((select sum(AD.CANTIDADAJUSTE) from AJUSTEDETALLE Ad, " & _
                "AJUSTE A where A.TIPOAJUSTE = 1 and A.codempresa = @empre and " & _
                "A.codajuste = Ad.codajuste AND p.codproducto = ad.codproducto AND " & _
                " P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = a.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), a.fechaajuste,103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
               " -isnull((select sum(AD.CANTIDADAJUSTE) from AJUSTEDETALLE Ad, " & _
                "AJUSTE A where A.TIPOAJUSTE = 0 and A.codempresa = @empre and " & _
                "A.codajuste = Ad.codajuste AND p.codproducto = ad.codproducto AND " & _
                " P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = a.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), a.fechaajuste,103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
                " +isnull((select sum(DD.CANTIDADDEVUELTA) from DEVOLUCIONDETALLE Dd, " & _
                "DEVOLUCION D where D.codempresa = @empre and D.coddevolucion = dd.coddevolucion AND " & _
                "p.codproducto = dd.codproducto AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = D.CODSUCURSAL  " & _
                " AND D.ESTADO IS NULL AND CAST(CONVERT(CHAR(10), D.fechadevolucion, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
                " -isnull((select sum(DD.CANTIDADDEVUELTA) from DEVOLUCIONCOMPRASDETALLE Dd, " & _
                "DEVOLUCIONCOMPRAS D where D.codempresa = @empre and D.coddevolucion = dd.coddevolucion AND " & _
                "p.codproducto = dd.codproducto AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = D.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), D.fechadevolucion, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
  "	      -isnull((SELECT SUM(TD.CANTIDADTRANFERENCIA) FROM TRANSFERENCIASDETALLE TD, " & _
                "TRANFERENCIA T where  T.codempresa = @empre and T.CODTRANSFERENCIA = TD.CODTRANSFERENCIA AND " & _
                "p.codproducto = Td.codproducto AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = T.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), T.FECHATRANSFERENCIA, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
               " +isnull((SELECT SUM(TD.CANTIDADTRANFERENCIA) FROM TRANSFERENCIASDETALLE TD, " & _
                "TRANFERENCIA T where T.codempresa = @empre and T.CODTRANSFERENCIA = TD.CODTRANSFERENCIA AND " & _
                "p.codproducto = Td.codproducto AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = T.SUCURSALDESTINO " & _
                " AND CAST(CONVERT(CHAR(10), T.FECHATRANSFERENCIA, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0)) " & _
            " +isnull((select sum(CD.CANTIDAD) from PRODUCCIONINGRESOPRODUCTODET cd, PRODUCCIONINGRESOPRODUCTO C where C.codempresa = @empre and " & _
                "C.codingresoproter = cd.codingresoproter AND p.codproducto = cd.CODPRODUCTO AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = C.CODSUCURSAL " & _
            " AND CAST(CONVERT(CHAR(10), C.FECHACOMPROBANTE, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
             "  -isnull((select sum(VD.CANTIDAD) from ORDENPRODUCCIONDETMPRIMA Vd, ORDENPRODUCCIONCABECERA V where " & _
            "V.codempresa = @empre and V.CODORDENPRODUCCION = Vd.CODORDENPRODUCCION AND " & _
         " p.codproducto = vd.codproducto AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = V.CODSUCURSAL" & _
         " AND CAST(CONVERT(CHAR(10), v.FECHAOP,103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
         "           FROM PRODUCTOSUCURSAL PS, SUCURSAL S, PRODUCTOS P " & _
                " WHERE PS.CODSUCURSAL = S.CODSUCURSAL AND  P.CODPRODUCTO = PS.CODPRODUCTO" & _
                " AND P.CODEMPRESA = @EMPRE" & _
        " AND S.NUMSUCURSAL BETWEEN @DESSUCURSAL AND @HASSUCURSAL" & _
" AND P.CODIGOBARRA BETWEEN @DESPRODUCTO AND @HASPRODUCTO" & _
"  	       AND PS.CANTIDAD<> " & _
              "  isnull((select sum(CD.CANTIDADCOMPRA) from COMPRASDETALLE cd, COMPRAS C where C.estado IS NULL AND " & _
                "C.codempresa = @empre and " & _
                "C.codcompra = cd.codcompra AND p.codproducto = cd.codproducto AND " & _
                " P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = C.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), C.FECHACOMPRA, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
  "	       -isnull((select sum(VD.CANTIDADVENTA) from VENTASDETALLE Vd, " & _
                "VENTAS V where (v.estado = 0 or v.estado = 9) and V.codempresa = @empre and " & _
                "V.codventa = Vd.codventa AND p.codproducto = vd.codproducto AND " & _
                " P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = v.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), v.fechaventa,103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
               "  +isnull((select sum(AD.CANTIDADAJUSTE) from AJUSTEDETALLE Ad, " & _
                "AJUSTE A where A.TIPOAJUSTE = 1 and A.codempresa = @empre and " & _
                "A.codajuste = Ad.codajuste AND p.codproducto = ad.codproducto AND " & _
                " P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = a.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), a.fechaajuste,103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
               "  -isnull((select sum(AD.CANTIDADAJUSTE) from AJUSTEDETALLE Ad, " & _
                "AJUSTE A where A.TIPOAJUSTE = 0 and A.codempresa = @empre and " & _
                "A.codajuste = Ad.codajuste AND p.codproducto = ad.codproducto AND " & _
                " P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = a.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), a.fechaajuste,103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
               "  +isnull((select sum(DD.CANTIDADDEVUELTA) from DEVOLUCIONDETALLE Dd, " & _
                "DEVOLUCION D where  D.codempresa = @empre and D.coddevolucion = dd.coddevolucion AND " & _
                "p.codproducto = dd.codproducto AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = D.CODSUCURSAL  " & _
                " AND D.ESTADO IS NULL AND CAST(CONVERT(CHAR(10), D.fechadevolucion, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
  "	       -isnull((select sum(DD.CANTIDADDEVUELTA) from DEVOLUCIONCOMPRASDETALLE Dd, " & _
                "DEVOLUCIONCOMPRAS D where D.codempresa = @empre and D.coddevolucion = dd.coddevolucion AND " & _
                "p.codproducto = dd.codproducto AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = D.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), D.fechadevolucion, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
  "	       -isnull((SELECT SUM(TD.CANTIDADTRANFERENCIA) FROM TRANSFERENCIASDETALLE TD, " & _
                "TRANFERENCIA T where  T.codempresa = @empre and T.CODTRANSFERENCIA = TD.CODTRANSFERENCIA AND " & _
                "p.codproducto = Td.codproducto AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = T.CODSUCURSAL " & _
                " AND CAST(CONVERT(CHAR(10), T.FECHATRANSFERENCIA, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
  "	       +isnull((SELECT SUM(TD.CANTIDADTRANFERENCIA) FROM TRANSFERENCIASDETALLE TD, " & _
                "TRANFERENCIA T where  T.codempresa = @empre and T.CODTRANSFERENCIA = TD.CODTRANSFERENCIA AND " & _
                "p.codproducto = Td.codproducto AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = T.SUCURSALDESTINO " & _
                " AND CAST(CONVERT(CHAR(10), T.FECHATRANSFERENCIA, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
            "  +isnull((select sum(CD.CANTIDAD) from PRODUCCIONINGRESOPRODUCTODET cd, PRODUCCIONINGRESOPRODUCTO C where C.codempresa = @empre and " & _
                "C.codingresoproter = cd.codingresoproter AND p.codproducto = cd.codproducto AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = C.CODSUCURSAL " & _
            " AND CAST(CONVERT(CHAR(10), C.FECHACOMPROBANTE, 103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
             "  -isnull((select sum(VD.CANTIDAD) from ORDENPRODUCCIONDETMPRIMA Vd, ORDENPRODUCCIONCABECERA V where " & _
            "V.codempresa = @empre and V.CODORDENPRODUCCION = Vd.CODORDENPRODUCCION AND " & _
         " p.codproducto = vd.codproducto AND P.CODPRODUCTO = PS.CODPRODUCTO AND PS.CODSUCURSAL = V.CODSUCURSAL" & _
         " AND CAST(CONVERT(CHAR(10), v.FECHAOP,103) AS DATETIME) <= (CAST(@HASTA AS DATETIME))), 0) " & _
                 " FETCH NEXT FROM CURSOR_LOCO INTO @NUMSUCURSAL " & _
                " END" & _
                " CLOSE CURSOR_LOCO " & _
                " DEALLOCATE CURSOR_LOCO "
            Me.cmd.CommandText = sql
            Me.cmd.Parameters.Clear()
            Me.cmd.Parameters.AddWithValue("@PDESPRODUCTO", desc)
            Me.cmd.Parameters.AddWithValue("@PHASPRODUCTO", hasc)
            cmd.CommandTimeout = 300000
            Me.cmd.ExecuteNonQuery()
            Me.myTrans.Commit()
            Return 0
        Catch ex As Exception
            MsgBox(ex.ToString)
            Try
                Me.myTrans.Rollback("InsertarVerificacion")
            Catch exx As SqlClient.SqlException
                If Not (Me.myTrans.Connection Is Nothing) Then
                    Return 1
                End If
            End Try
            Return 1
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

    End Function
    Function LeerMovimientos(ByVal codigo_empresa As Long, ByVal codigo_sucursal As Integer) As SqlClient.SqlDataReader
        ser = New BD.ABD()
        cnn2 = ser.Abrir
        Try
            sql = ""
            sql = "SELECT * INTO #FICHAARTICULO FROM ( " & _
                    " SELECT T.DESCOMPROBANTE AS DESCOMPROBANTE, V.NUMVENTA AS NUMMOVIMIENTO, V.FECHAVENTA AS FECHAMOVIMIENTO, " & _
                    " VD.CODPRODUCTO, VD.CANTIDADVENTA AS CANTIDADMOVIMIENTO, 0 AS TIPOMOVIMIENTO, 'VENTA' AS TIPOMOV " & _
                    " FROM VENTAS V, VENTASDETALLE VD, TIPOCOMPROBANTE T  " & _
                    " WHERE V.CODSUCURSAL = " & codigo_sucursal & " AND V.CODEMPRESA = " & codigo_empresa & " " & _
                    " AND V.CODVENTA = VD.CODVENTA  " & _
                    " AND V.CODCOMPROBANTE = T.CODCOMPROBANTE  " & _
                    " UNION ALL " & _
                    " SELECT T.DESCOMPROBANTE AS DESCOMPROBANTE, C.NUMCOMPRA AS NUMMOVIMIENTO, C.FECHACOMPRA AS FECHAMOVIMIENTO, " & _
                    " CD.CODPRODUCTO, CD.CANTIDADCOMPRA AS CANTIDADMOVIMIENTO, 1 AS TIPOMOVIMIENTO, 'COMPRA' AS TIPOMOV " & _
                    " FROM COMPRAS C, COMPRASDETALLE CD, TIPOCOMPROBANTE T  " & _
                    " WHERE C.CODSUCURSAL = " & codigo_sucursal & " AND C.CODEMPRESA = " & codigo_empresa & " " & _
                    " AND C.CODCOMPRA = CD.CODCOMPRA AND C.CODCOMPROBANTE = T. CODCOMPROBANTE  " & _
                    " UNION ALL " & _
                    " SELECT T.DESCOMPROBANTE AS DESCOMPROBANTE, D.NUMDEVOLUCION AS NUMMOVIMIENTO, D.FECHADEVOLUCION AS FECHAMOVIMIENTO, " & _
                    " DD.CODPRODUCTO, DD.CANTIDADDEVUELTA AS CANTIDADMOVIMIENTO, 1 AS TIPOMOVIMIENTO, 'DEVOLUCION' AS TIPOMOV " & _
                    " FROM DEVOLUCION D, DEVOLUCIONDETALLE DD, TIPOCOMPROBANTE T  " & _
                    " WHERE D.CODSUCURSAL = " & codigo_sucursal & " AND D.CODEMPRESA = " & codigo_empresa & " " & _
                    " AND D.CODDEVOLUCION = DD.CODDEVOLUCION " & _
                    " AND D.CODCOMPROBANTE = T. CODCOMPROBANTE  " & _
                    " UNION ALL " & _
                    " SELECT T.DESCOMPROBANTE AS DESCOMPROBANTE, A.NUMAJUSTE AS  " & _
                    " NUMMOVIMIENTO,  A.FECHAAJUSTE AS FECHAMOVIMIENTO, " & _
                    " AD.CODPRODUCTO, AD.CANTIDADAJUSTE AS CANTIDADMOVIMIENTO, A.TIPOAJUSTE AS TIPOMOVIMIENTO, 'AJUSTE' AS TIPOMOV " & _
                    " FROM AJUSTE A, AJUSTEDETALLE AD, TIPOCOMPROBANTE T  " & _
                    " WHERE A.CODSUCURSAL = " & codigo_sucursal & " AND A.CODEMPRESA = " & codigo_empresa & " " & _
                    " AND A.CODAJUSTE = AD.CODAJUSTE  " & _
                    " AND A.CODCOMPROBANTE = T.CODCOMPROBANTE  " & _
                    " UNION ALL " & _
                    " SELECT T.DESCOMPROBANTE AS DESCOMPROBANTE, TRA.NUMTRANSFERENCIA AS  " & _
                    " NUMMOVIMIENTO, TRA.FECHATRANSFERENCIA AS FECHAMOVIMIENTO, " & _
                    " TRAD.CODPRODUCTO, TRAD.CANTIDADTRANFERENCIA AS CANTIDADMOVIMIENTO, 0 AS TIPOMOVIMIENTO, 'TRANSFER' AS TIPOMOV " & _
                    " FROM TRANFERENCIA TRA, TRANSFERENCIASDETALLE TRAD, TIPOCOMPROBANTE T  " & _
                    " WHERE  TRA.CODSUCURSAL = " & codigo_sucursal & " AND TRA.CODEMPRESA = " & codigo_empresa & " " & _
                    " AND TRA.CODTRANSFERENCIA = TRAD.CODTRANSFERENCIA  " & _
                    " AND TRA.CODCOMPROBANTE = T.CODCOMPROBANTE  " & _
                    " UNION ALL " & _
                    " SELECT T.DESCOMPROBANTE AS DESCOMPROBANTE, TRA.NUMTRANSFERENCIA AS  " & _
                    " NUMMOVIMIENTO, TRA.FECHATRANSFERENCIA AS FECHAMOVIMIENTO, " & _
                    " TRAD.CODPRODUCTO, TRAD.CANTIDADTRANFERENCIA AS CANTIDADMOVIMIENTO, 1 AS TIPOMOVIMIENTO, 'TRANSFER' AS TIPOMOV " & _
                    " FROM TRANFERENCIA TRA, TRANSFERENCIASDETALLE TRAD, TIPOCOMPROBANTE T  " & _
                    " WHERE TRA.SUCURSALDESTINO = " & codigo_sucursal & " AND TRA.CODEMPRESA = " & codigo_empresa & " " & _
                    " AND TRA.CODTRANSFERENCIA = TRAD.CODTRANSFERENCIA  " & _
                    " AND TRA.CODCOMPROBANTE = T.CODCOMPROBANTE  " & _
                    " ) AS F "
            Dim sql2 As String = " SELECT CONVERT(DATETIME, (CONVERT(VARCHAR(10),FECHAMOVIMIENTO,103))) AS FECHAMOVIMIENTO, RTRIM(NUMMOVIMIENTO) AS NUMMOVIMIENTO,  " & _
                    " RTRIM(DESCOMPROBANTE) AS COMPROBANTE, CANTIDADMOVIMIENTO AS CANTIDAD, TIPOMOVIMIENTO, TIPOMOV  " & _
                    " FROM #FICHAARTICULO ORDER BY CONVERT(DATETIME, (CONVERT(VARCHAR(10),FECHAMOVIMIENTO,103)))  " & _
                    " IF OBJECT_ID('tempdb..#FICHAARTICULO') IS NOT NULL  " & _
                    " DROP TABLE #FICHAARTICULO "
            cmd = New SqlClient.SqlCommand(sql, cnn2)
            cmd.ExecuteNonQuery()
            cmd = New SqlClient.SqlCommand(sql2, cnn2)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Return dr
        Catch
            cnn2.Close()
            Throw
        End Try
    End Function
End Class
