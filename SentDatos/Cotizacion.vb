Imports System.Data.SqlClient
Imports SentDatos

Namespace sentCotizacion

    ''' <summary>
    ''' Exchange rates (COTIZACION): one buying rate (FACTORCOBRO) and one selling rate
    ''' (FACTORVENTA) per currency, company and day. Dates come as dd/MM/yyyy text.
    ''' </summary>
    Public Class Cotizacion

        Private Const Clave As String = "WHERE FECHAMOVIMIENTO = CONVERT(DATETIME, @FECHA, 103) AND CODMONEDA = @CODMONEDA AND CODEMPRESA = @CODEMPRESA"

        Public Function Insertar(ByVal fecha As String, ByVal codMoneda As Object, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                                 ByVal venta As String, ByVal compra As String) As Boolean
            Dim sql As String = "INSERT INTO COTIZACION(FECHAMOVIMIENTO, CODMONEDA, CODUSUARIO, CODEMPRESA, FACTORVENTA, FACTORCOBRO, FECGRA) " & _
                "VALUES(CONVERT(DATETIME, @FECHA, 103), @CODMONEDA, @CODUSUARIO, @CODEMPRESA, @FACTORVENTA, @FACTORCOBRO, GETDATE())"
            Return Grabar(sql, {T("@FECHA", fecha), P("@CODMONEDA", codMoneda), P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), _
                P("@FACTORVENTA", venta), P("@FACTORCOBRO", compra)}, "Cotizacion", CStr(codMoneda), fecha, 1, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Modificar(ByVal fecha As String, ByVal codMoneda As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                                  ByVal venta As String, ByVal compra As String) As Boolean
            Dim sql As String = "UPDATE COTIZACION SET FACTORVENTA = @FACTORVENTA, FACTORCOBRO = @FACTORCOBRO, CODUSUARIO = @CODUSUARIO, " & _
                "FECGRA = GETDATE() " & Clave
            Return Grabar(sql, {P("@FACTORVENTA", venta), P("@FACTORCOBRO", compra), P("@CODUSUARIO", codUsuario), T("@FECHA", fecha), _
                P("@CODMONEDA", codMoneda), P("@CODEMPRESA", codEmpresa)}, "Cotizacion", codMoneda, fecha, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal fecha As String, ByVal codMoneda As String, ByVal codEmpresa As Long) As Boolean
            Return Grabar("DELETE FROM COTIZACION " & Clave, {T("@FECHA", fecha), P("@CODMONEDA", codMoneda), P("@CODEMPRESA", codEmpresa)}, _
                Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function ExisteCotizacionDeHoy(ByVal fecha As String, ByVal codMoneda As String, ByVal codEmpresa As Long) As Boolean
            Return Existe("SELECT CODMONEDA FROM COTIZACION " & Clave, T("@FECHA", fecha), P("@CODMONEDA", codMoneda), P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' The rates of one currency by date, rounded to the given decimals.
        ''' </summary>
        Public Function CargarCotizacion(ByVal codEmpresa As Long, ByVal codMoneda As Double, ByVal decimales As Integer) As DataSet
            Return Consultar("SELECT CONVERT(VARCHAR(10), FECHAMOVIMIENTO, 103) AS FechaMovimiento, ROUND(FACTORCOBRO, @DECIMALES) AS FACTORCOBRO, " & _
                "ROUND(FACTORVENTA, @DECIMALES) AS FACTORVENTA FROM COTIZACION WHERE CODMONEDA = @CODMONEDA AND CODEMPRESA = @CODEMPRESA " & _
                "ORDER BY COTIZACION.FECHAMOVIMIENTO", P("@DECIMALES", decimales), P("@CODMONEDA", codMoneda), P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
