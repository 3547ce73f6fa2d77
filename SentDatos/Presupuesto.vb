Imports System.Data.SqlClient
Imports SentDatos

Namespace SentPresupuesto

    ''' <summary>
    ''' Budgets (PRESUPUESTO): one row per account and year, with an amount per month (MES1 to
    ''' MES12) in one currency. CODPRESUPUESTO is the account's CODPLANCUENTA, as the budget
    ''' reports join it; CODANHO is the year.
    ''' </summary>
    Public Class Presupuesto

        Private Const Clave As String = "WHERE CODPRESUPUESTO = @CODPRESUPUESTO AND CODANHO = @CODANHO AND CODEMPRESA = @CODEMPRESA"

        Private Shared Function Meses(ByVal importes() As String) As SqlParameter()
            Dim lista As New List(Of SqlParameter)
            For i As Integer = 0 To 11
                lista.Add(P("@MES" & (i + 1), importes(i)))
            Next
            Return lista.ToArray()
        End Function

        ''' <summary>
        ''' Returns the account code saved, or 0 when nothing was saved.
        ''' </summary>
        Public Function Insertar(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long, ByVal codCuenta As Object, _
                                 ByVal anho As String, ByVal codMoneda As Integer, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                                 ByVal mes1 As String, ByVal mes2 As String, ByVal mes3 As String, ByVal mes4 As String, ByVal mes5 As String, _
                                 ByVal mes6 As String, ByVal mes7 As String, ByVal mes8 As String, ByVal mes9 As String, ByVal mes10 As String, _
                                 ByVal mes11 As String, ByVal mes12 As String) As Long
            Dim sql As String = "INSERT INTO PRESUPUESTO(CODPRESUPUESTO, CODANHO, CODEMPRESA, CODMONEDA, CODPLANCUENTA, CODSUCURSAL, CODUSUARIO, " & _
                "COTIZACION1, COTIZACION2, MES1, MES2, MES3, MES4, MES5, MES6, MES7, MES8, MES9, MES10, MES11, MES12, FECGRA) " & _
                "VALUES(@CODPRESUPUESTO, @CODANHO, @CODEMPRESA, @CODMONEDA, @CODPRESUPUESTO, @CODSUCURSAL, @CODUSUARIO, @COTIZACION1, @COTIZACION2, " & _
                "@MES1, @MES2, @MES3, @MES4, @MES5, @MES6, @MES7, @MES8, @MES9, @MES10, @MES11, @MES12, GETDATE()) SELECT @CODPRESUPUESTO"
            Dim parametros As New List(Of SqlParameter) From {P("@CODPRESUPUESTO", codCuenta), T("@CODANHO", anho), P("@CODEMPRESA", codEmpresa), _
                P("@CODMONEDA", codMoneda), P("@CODSUCURSAL", codSucursal), P("@CODUSUARIO", codUsuario), P("@COTIZACION1", cotizacion1), _
                P("@COTIZACION2", cotizacion2)}
            parametros.AddRange(Meses({mes1, mes2, mes3, mes4, mes5, mes6, mes7, mes8, mes9, mes10, mes11, mes12}))
            Return NuevoCodigo(Grabar(sql, parametros.ToArray(), "Presupuesto", CStr(codCuenta), anho, 1, codUsuario, codEmpresa))
        End Function

        ''' <summary>
        ''' Changes the currency, rates and months of the budget of one account and year.
        ''' </summary>
        Public Function Modificar(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long, ByVal codCuenta As Object, _
                                  ByVal anho As String, ByVal codMoneda As Integer, ByVal cotizacion1 As String, ByVal cotizacion2 As String, _
                                  ByVal mes1 As String, ByVal mes2 As String, ByVal mes3 As String, ByVal mes4 As String, ByVal mes5 As String, _
                                  ByVal mes6 As String, ByVal mes7 As String, ByVal mes8 As String, ByVal mes9 As String, ByVal mes10 As String, _
                                  ByVal mes11 As String, ByVal mes12 As String) As Boolean
            Dim sql As String = "UPDATE PRESUPUESTO SET CODMONEDA = @CODMONEDA, CODSUCURSAL = @CODSUCURSAL, CODUSUARIO = @CODUSUARIO, " & _
                "COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, MES1 = @MES1, MES2 = @MES2, MES3 = @MES3, MES4 = @MES4, MES5 = @MES5, " & _
                "MES6 = @MES6, MES7 = @MES7, MES8 = @MES8, MES9 = @MES9, MES10 = @MES10, MES11 = @MES11, MES12 = @MES12, FECGRA = GETDATE() " & Clave
            Dim parametros As New List(Of SqlParameter) From {P("@CODMONEDA", codMoneda), P("@CODSUCURSAL", codSucursal), P("@CODUSUARIO", codUsuario), _
                P("@COTIZACION1", cotizacion1), P("@COTIZACION2", cotizacion2), P("@CODPRESUPUESTO", codCuenta), T("@CODANHO", anho), _
                P("@CODEMPRESA", codEmpresa)}
            parametros.AddRange(Meses({mes1, mes2, mes3, mes4, mes5, mes6, mes7, mes8, mes9, mes10, mes11, mes12}))
            Return Grabar(sql, parametros.ToArray(), "Presupuesto", CStr(codCuenta), anho, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codCuenta As String, ByVal anho As String, ByVal codEmpresa As Long) As Boolean
            Return Grabar("DELETE FROM PRESUPUESTO " & Clave, {P("@CODPRESUPUESTO", codCuenta), T("@CODANHO", anho), P("@CODEMPRESA", codEmpresa)}, _
                Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODPRESUPUESTO, CODANHO FROM PRESUPUESTO WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODANHO, CODPRESUPUESTO", _
                P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codCuenta As Double, ByVal anho As String, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT PR.CODPRESUPUESTO, PR.CODANHO, RTRIM(PL.NUMPLANCUENTA) AS NUMPLANCUENTA, RTRIM(PL.DESPLANCUENTA) AS DESPLANCUENTA, " & _
                "PR.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, PR.COTIZACION1, PR.COTIZACION2, " & _
                "PR.MES1, PR.MES2, PR.MES3, PR.MES4, PR.MES5, PR.MES6, PR.MES7, PR.MES8, PR.MES9, PR.MES10, PR.MES11, PR.MES12 " & _
                "FROM PRESUPUESTO PR LEFT OUTER JOIN PLANCUENTAS PL ON PL.CODPLANCUENTA = PR.CODPRESUPUESTO " & _
                "LEFT OUTER JOIN MONEDA M ON M.CODMONEDA = PR.CODMONEDA " & _
                "WHERE PR.CODPRESUPUESTO = @CODPRESUPUESTO AND PR.CODANHO = @CODANHO AND PR.CODEMPRESA = @CODEMPRESA", _
                P("@CODPRESUPUESTO", codCuenta), T("@CODANHO", anho), P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' The budgeted years of one account (CODANHO), open on its own connection until the caller
        ''' closes the reader.
        ''' </summary>
        Public Function BuscarPresupuesto(ByVal codCuenta As Long, ByVal codEmpresa As String) As SqlDataReader
            Return Lector("SELECT CODANHO FROM PRESUPUESTO WHERE CODPRESUPUESTO = @CODPRESUPUESTO AND CODEMPRESA = @CODEMPRESA ORDER BY CODANHO", _
                P("@CODPRESUPUESTO", codCuenta), P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
