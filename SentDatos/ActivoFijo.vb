Imports System.Data.SqlClient
Imports SentDatos

Namespace SentActivoFijo

    ''' <summary>
    ''' Fixed assets (ACTIVOFIJO), kept by the ActivoFijo form: number, description, acquisition
    ''' date (dd/MM/yyyy text), cost, useful-life period, asset and depreciation accounts, cost
    ''' centre and current coefficient. frmSaldoActivo only creates an instance; its rows are kept
    ''' through SentRevaluo.Revaluo.
    ''' </summary>
    Public Class ActivoFijo

        ''' <summary>
        ''' Returns the new CODACTIVO (MAX + 1), or 0 when nothing was saved.
        ''' </summary>
        Public Function Insertar(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long, ByVal numActivo As String, _
                                 ByVal desActivo As String, ByVal fecAdquisicion As String, ByVal costo As Decimal, ByVal codVidaUtil As Object, _
                                 ByVal cuentaActivo As Object, ByVal cuentaDeprecia As Object, ByVal codCentro As Object, _
                                 ByVal cohefiActual As Decimal, ByVal numComprobante As String) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODACTIVO), 0) + 1 FROM ACTIVOFIJO) " & _
                "INSERT INTO ACTIVOFIJO(CODACTIVO, CODUSUARIO, CODEMPRESA, CODSUCURSAL, NUMACTIVO, DESACTIVO, FECADQUISICION, COSTO, " & _
                "CODVIDAUTIL, CUENTAACTIVO, CUENTADEPRECIA, CODCENTRO, COHEFIACTUAL, NUMCOMPROBANTE, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @CODSUCURSAL, @NUMACTIVO, @DESACTIVO, CONVERT(DATETIME, @FECADQUISICION, 103), @COSTO, " & _
                "@CODVIDAUTIL, @CUENTAACTIVO, @CUENTADEPRECIA, @CODCENTRO, @COHEFIACTUAL, @NUMCOMPROBANTE, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, Parametros(codUsuario, codEmpresa, codSucursal, numActivo, desActivo, fecAdquisicion, costo, codVidaUtil, _
                cuentaActivo, cuentaDeprecia, codCentro, cohefiActual, numComprobante), "ActivoFijo", numActivo, desActivo, 1, codUsuario, codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long, _
                                  ByVal numActivo As String, ByVal desActivo As String, ByVal fecAdquisicion As String, ByVal costo As Decimal, _
                                  ByVal codVidaUtil As Object, ByVal cuentaActivo As Object, ByVal cuentaDeprecia As Object, _
                                  ByVal codCentro As Object, ByVal cohefiActual As Decimal, ByVal numComprobante As String) As Boolean
            Dim sql As String = "UPDATE ACTIVOFIJO SET CODUSUARIO = @CODUSUARIO, CODSUCURSAL = @CODSUCURSAL, NUMACTIVO = @NUMACTIVO, " & _
                "DESACTIVO = @DESACTIVO, FECADQUISICION = CONVERT(DATETIME, @FECADQUISICION, 103), COSTO = @COSTO, CODVIDAUTIL = @CODVIDAUTIL, " & _
                "CUENTAACTIVO = @CUENTAACTIVO, CUENTADEPRECIA = @CUENTADEPRECIA, CODCENTRO = @CODCENTRO, COHEFIACTUAL = @COHEFIACTUAL, " & _
                "NUMCOMPROBANTE = @NUMCOMPROBANTE, FECGRA = GETDATE() WHERE CODACTIVO = @CODACTIVO AND CODEMPRESA = @CODEMPRESA"
            Dim lista As New List(Of SqlParameter)(Parametros(codUsuario, codEmpresa, codSucursal, numActivo, desActivo, fecAdquisicion, _
                costo, codVidaUtil, cuentaActivo, cuentaDeprecia, codCentro, cohefiActual, numComprobante))
            lista.Add(P("@CODACTIVO", codigo))
            Return Grabar(sql, lista.ToArray(), "ActivoFijo", numActivo, desActivo, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM ACTIVOFIJO WHERE CODACTIVO = @CODACTIVO", {P("@CODACTIVO", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODACTIVO FROM ACTIVOFIJO WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODACTIVO", P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' The asset with the number and description of its period, accounts and cost centre.
        ''' </summary>
        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT A.CODACTIVO, RTRIM(A.NUMACTIVO) AS NUMACTIVO, RTRIM(A.DESACTIVO) AS DESACTIVO, " & _
                "CONVERT(VARCHAR(10), A.FECADQUISICION, 103) AS FECADQUISICION, A.COSTO, A.COHEFIACTUAL, RTRIM(A.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & _
                "A.CODVIDAUTIL, RTRIM(V.DESVIDAUTIL) AS DESVIDAUTIL, A.CUENTAACTIVO, RTRIM(C1.NUMPLANCUENTA) AS NUMCUENTAACTIVO, " & _
                "RTRIM(C1.DESPLANCUENTA) AS DESCUENTAACTIVO, A.CUENTADEPRECIA, RTRIM(C2.NUMPLANCUENTA) AS NUMCUENTADEPRECIA, " & _
                "RTRIM(C2.DESPLANCUENTA) AS DESCUENTADEPRECIA, A.CODCENTRO, RTRIM(CC.NUMCENTRO) AS NUMCENTRO, RTRIM(CC.DESCENTRO) AS DESCENTRO " & _
                "FROM ACTIVOFIJO A LEFT OUTER JOIN VIDAUTIL V ON A.CODVIDAUTIL = V.CODVIDAUTIL " & _
                "LEFT OUTER JOIN PLANCUENTAS C1 ON A.CUENTAACTIVO = C1.CODPLANCUENTA " & _
                "LEFT OUTER JOIN PLANCUENTAS C2 ON A.CUENTADEPRECIA = C2.CODPLANCUENTA " & _
                "LEFT OUTER JOIN CENTROCOSTO CC ON A.CODCENTRO = CC.CODCENTRO " & _
                "WHERE A.CODACTIVO = @CODACTIVO AND A.CODEMPRESA = @CODEMPRESA", P("@CODACTIVO", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

        Private Function Parametros(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long, ByVal numActivo As String, _
                                    ByVal desActivo As String, ByVal fecAdquisicion As String, ByVal costo As Decimal, ByVal codVidaUtil As Object, _
                                    ByVal cuentaActivo As Object, ByVal cuentaDeprecia As Object, ByVal codCentro As Object, _
                                    ByVal cohefiActual As Decimal, ByVal numComprobante As String) As SqlParameter()
            Return {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), P("@CODSUCURSAL", codSucursal), T("@NUMACTIVO", numActivo), _
                T("@DESACTIVO", desActivo), T("@FECADQUISICION", fecAdquisicion), P("@COSTO", costo), P("@CODVIDAUTIL", codVidaUtil), _
                P("@CUENTAACTIVO", cuentaActivo), P("@CUENTADEPRECIA", cuentaDeprecia), P("@CODCENTRO", codCentro), _
                P("@COHEFIACTUAL", cohefiActual), T("@NUMCOMPROBANTE", numComprobante)}
        End Function

    End Class

End Namespace
