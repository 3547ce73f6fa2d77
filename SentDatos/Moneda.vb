Imports System.Data.SqlClient
Imports SentDatos

Namespace SentMoneda

    ''' <summary>
    ''' Currencies of a company (MONEDA). PRIORIDAD 1 marks the company's default currency; saving
    ''' one with 1 sets the others back to 0, as SentCentroCostos does with its priority.
    ''' </summary>
    Public Class Moneda

        ''' <summary>
        ''' Returns the new CODMONEDA, or 0 when nothing was saved. The first argument is not used.
        ''' </summary>
        Public Function Insertar(ByVal codigo As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numMoneda As String, _
                                 ByVal desMoneda As String, ByVal prioridad As Integer, ByVal decimales As Integer, ByVal simbolo As String) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODMONEDA), 0) + 1 FROM MONEDA) " & _
                "INSERT INTO MONEDA(CODMONEDA, CODUSUARIO, CODEMPRESA, NUMMONEDA, DESMONEDA, PRIORIDAD, DECIMALES, SIMBOLO, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @NUMMONEDA, @DESMONEDA, @PRIORIDAD, @DECIMALES, @SIMBOLO, GETDATE()) SELECT @CODIGO"
            If prioridad = 1 Then sql = "UPDATE MONEDA SET PRIORIDAD = 0 WHERE CODEMPRESA = @CODEMPRESA " & sql
            Return NuevoCodigo(Grabar(sql, {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), T("@NUMMONEDA", numMoneda), _
                T("@DESMONEDA", desMoneda), P("@PRIORIDAD", prioridad), P("@DECIMALES", decimales), T("@SIMBOLO", simbolo)}, _
                "Moneda", numMoneda, desMoneda, 1, codUsuario, codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numMoneda As String, _
                                  ByVal desMoneda As String, ByVal prioridad As Integer, ByVal decimales As Integer, ByVal simbolo As String) As Boolean
            Dim sql As String = "UPDATE MONEDA SET NUMMONEDA = @NUMMONEDA, DESMONEDA = @DESMONEDA, PRIORIDAD = @PRIORIDAD, DECIMALES = @DECIMALES, " & _
                "SIMBOLO = @SIMBOLO, CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() WHERE CODMONEDA = @CODMONEDA AND CODEMPRESA = @CODEMPRESA"
            If prioridad = 1 Then sql = "UPDATE MONEDA SET PRIORIDAD = 0 WHERE CODEMPRESA = @CODEMPRESA " & sql
            Return Grabar(sql, {T("@NUMMONEDA", numMoneda), T("@DESMONEDA", desMoneda), P("@PRIORIDAD", prioridad), P("@DECIMALES", decimales), _
                T("@SIMBOLO", simbolo), P("@CODUSUARIO", codUsuario), P("@CODMONEDA", codigo), P("@CODEMPRESA", codEmpresa)}, _
                "Moneda", numMoneda, desMoneda, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM MONEDA WHERE CODMONEDA = @CODMONEDA", {P("@CODMONEDA", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODMONEDA FROM MONEDA WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODMONEDA", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODMONEDA, RTRIM(NUMMONEDA) AS NUMMONEDA, RTRIM(DESMONEDA) AS DESMONEDA, PRIORIDAD, DECIMALES, " & _
                "RTRIM(SIMBOLO) AS SIMBOLO FROM MONEDA WHERE CODMONEDA = @CODMONEDA AND CODEMPRESA = @CODEMPRESA", _
                P("@CODMONEDA", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' The currencies of a company, for a combo box.
        ''' </summary>
        Public Function ComBoMonedas(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODMONEDA, RTRIM(NUMMONEDA) AS NUMMONEDA, RTRIM(DESMONEDA) AS DESMONEDA FROM MONEDA " & _
                "WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODMONEDA", P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
