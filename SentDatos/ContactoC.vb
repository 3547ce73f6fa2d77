Imports System.Data.SqlClient
Imports SentDatos

Namespace SentContactoC

    ''' <summary>
    ''' Contacts of the customers (NOMBRECONTACTO2), each with a position (CODCARGO) and a customer
    ''' (CODCLIENTE).
    ''' </summary>
    Public Class ContactoC

        ''' <summary>
        ''' Returns the new CODNOMBRECONTACTO2, or 0 when nothing was saved.
        ''' </summary>
        Public Function Insertar(ByVal numContacto As String, ByVal desContacto As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                                 ByVal codCargo As Object, ByVal codCliente As Object) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODNOMBRECONTACTO2), 0) + 1 FROM NOMBRECONTACTO2) " & _
                "INSERT INTO NOMBRECONTACTO2(CODNOMBRECONTACTO2, CODUSUARIO, CODEMPRESA, NUMCONTACTO, DESNOMBRECONTACTO2, CODCARGO, CODCLIENTE, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @NUMCONTACTO, @DESCONTACTO, @CODCARGO, @CODCLIENTE, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), T("@NUMCONTACTO", numContacto), _
                T("@DESCONTACTO", desContacto), P("@CODCARGO", codCargo), P("@CODCLIENTE", codCliente)}, "Contacto", numContacto, desContacto, 1, _
                codUsuario, codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As String, ByVal numContacto As String, ByVal desContacto As String, ByVal codUsuario As Long, _
                                  ByVal codEmpresa As Long, ByVal codCargo As Object, ByVal codCliente As Object) As Boolean
            Dim sql As String = "UPDATE NOMBRECONTACTO2 SET NUMCONTACTO = @NUMCONTACTO, DESNOMBRECONTACTO2 = @DESCONTACTO, CODCARGO = @CODCARGO, " & _
                "CODCLIENTE = @CODCLIENTE, CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() WHERE CODNOMBRECONTACTO2 = @CODIGO AND CODEMPRESA = @CODEMPRESA"
            Return Grabar(sql, {T("@NUMCONTACTO", numContacto), T("@DESCONTACTO", desContacto), P("@CODCARGO", codCargo), P("@CODCLIENTE", codCliente), _
                P("@CODUSUARIO", codUsuario), P("@CODIGO", codigo), P("@CODEMPRESA", codEmpresa)}, "Contacto", numContacto, desContacto, 2, _
                codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM NOMBRECONTACTO2 WHERE CODNOMBRECONTACTO2 = @CODIGO", {P("@CODIGO", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODNOMBRECONTACTO2 FROM NOMBRECONTACTO2 WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODNOMBRECONTACTO2", _
                P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' The customer's name comes as NOMBRE and, for the search path of the form, as DESCLIENTE.
        ''' </summary>
        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT N.CODNOMBRECONTACTO2, RTRIM(N.NUMCONTACTO) AS NUMCONTACTO, RTRIM(N.DESNOMBRECONTACTO2) AS DESNOMBRECONTACTO2, " & _
                "N.CODCARGO, RTRIM(C.NUMCARGO) AS NUMCARGO, RTRIM(C.DESCARGO) AS DESCARGO, N.CODCLIENTE, RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " & _
                "RTRIM(CL.NOMBRE) AS NOMBRE, RTRIM(CL.NOMBRE) AS DESCLIENTE " & _
                "FROM NOMBRECONTACTO2 N LEFT OUTER JOIN CARGOCONTACTO C ON N.CODCARGO = C.CODCARGO " & _
                "LEFT OUTER JOIN CLIENTES CL ON N.CODCLIENTE = CL.CODCLIENTE " & _
                "WHERE N.CODNOMBRECONTACTO2 = @CODIGO AND N.CODEMPRESA = @CODEMPRESA", P("@CODIGO", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
