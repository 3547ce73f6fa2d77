Imports System.Data.SqlClient
Imports SentDatos

Namespace sentUsuario

    ''' <summary>
    ''' Users of a company (USUARIO; NIVELCUENTA 1 administrator, 2 supervisor, 3 operator), the
    ''' systems and modules of the program (SISTEMAS, MODULOS) and each user's rights on each module
    ''' (MODULOUSUARIO, flags 0 or 1).
    ''' </summary>
    Public Class Usuario

        ''' <summary>
        ''' Returns the new CODUSUARIO, or 0 when nothing was saved. codUsuarioGraba is the user who
        ''' creates it ("NULL" while a new company is being set up) and goes to the audit row only.
        ''' </summary>
        Public Function Insertar(ByVal codEmpresa As Long, ByVal desUsuario As String, ByVal passUsuario As String, ByVal nivel As Integer, _
                                 ByVal codUsuarioGraba As String) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODUSUARIO), 0) + 1 FROM USUARIO) " & _
                "INSERT INTO USUARIO(CODUSUARIO, CODEMPRESA, DESUSUARIO, PASSUSUARIO, NIVELCUENTA) " & _
                "VALUES(@CODIGO, @CODEMPRESA, @DESUSUARIO, @PASSUSUARIO, @NIVELCUENTA) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODEMPRESA", codEmpresa), T("@DESUSUARIO", desUsuario), New SqlParameter("@PASSUSUARIO", If(passUsuario, "")), _
                P("@NIVELCUENTA", nivel)}, "Usuario", desUsuario, desUsuario, 1, CLng(Val(codUsuarioGraba)), codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As String, ByVal codEmpresa As Long, ByVal desUsuario As String, ByVal passUsuario As String, _
                                  ByVal nivel As Integer, ByVal codUsuarioGraba As Long) As Boolean
            Dim sql As String = "UPDATE USUARIO SET DESUSUARIO = @DESUSUARIO, PASSUSUARIO = @PASSUSUARIO, NIVELCUENTA = @NIVELCUENTA " & _
                "WHERE CODUSUARIO = @CODUSUARIO AND CODEMPRESA = @CODEMPRESA"
            Return Grabar(sql, {T("@DESUSUARIO", desUsuario), New SqlParameter("@PASSUSUARIO", If(passUsuario, "")), P("@NIVELCUENTA", nivel), _
                P("@CODUSUARIO", codigo), P("@CODEMPRESA", codEmpresa)}, "Usuario", desUsuario, desUsuario, 2, codUsuarioGraba, codEmpresa) IsNot Nothing
        End Function

        ''' <summary>
        ''' Deletes the user with its module rights.
        ''' </summary>
        Public Function Eliminar(ByVal codigo As String, ByVal codEmpresa As Long) As Boolean
            Return Grabar("DELETE FROM MODULOUSUARIO WHERE CODUSUARIO = @CODUSUARIO AND CODEMPRESA = @CODEMPRESA " & _
                "DELETE FROM USUARIO WHERE CODUSUARIO = @CODUSUARIO AND CODEMPRESA = @CODEMPRESA", _
                {P("@CODUSUARIO", codigo), P("@CODEMPRESA", codEmpresa)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerUsuario(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODUSUARIO FROM USUARIO WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODUSUARIO", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerUsuarioDescripcion(ByVal codigo As Double) As DataSet
            Return Consultar("SELECT CODUSUARIO, RTRIM(DESUSUARIO) AS DESUSUARIO, RTRIM(PASSUSUARIO) AS PASSUSUARIO, NIVELCUENTA FROM USUARIO " & _
                "WHERE CODUSUARIO = @CODUSUARIO", P("@CODUSUARIO", codigo))
        End Function

        ''' <summary>
        ''' The users of a company as Descripcion, Password and Nivel, open on its own connection
        ''' until the caller closes the reader.
        ''' </summary>
        Public Function TodosLosUsuarios(ByVal codEmpresa As Long) As SqlDataReader
            Return Lector("SELECT RTRIM(DESUSUARIO) AS Descripcion, RTRIM(PASSUSUARIO) AS Password, NIVELCUENTA AS Nivel FROM USUARIO " & _
                "WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODUSUARIO", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function ExisteUsuario(ByVal desUsuario As String, ByVal passUsuario As String, ByVal codEmpresa As Long) As Boolean
            Return Existe("SELECT CODUSUARIO FROM USUARIO WHERE DESUSUARIO = @DESUSUARIO AND PASSUSUARIO = @PASSUSUARIO AND CODEMPRESA = @CODEMPRESA", _
                T("@DESUSUARIO", desUsuario), New SqlParameter("@PASSUSUARIO", If(passUsuario, "")), P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerSistemas(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODSISTEMAS, RTRIM(NUMSISTEMAS) AS NUMSISTEMAS, RTRIM(DESSISTEMAS) AS DESSISTEMAS FROM SISTEMAS " & _
                "WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODSISTEMAS", P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' One system of the company.
        ''' </summary>
        Public Function DsRecorrerSistemas1(ByVal codEmpresa As Long, ByVal codSistema As Object) As DataSet
            Return Consultar("SELECT CODSISTEMAS, RTRIM(NUMSISTEMAS) AS NUMSISTEMAS, RTRIM(DESSISTEMAS) AS DESSISTEMAS FROM SISTEMAS " & _
                "WHERE CODSISTEMAS = @CODSISTEMAS AND CODEMPRESA = @CODEMPRESA", P("@CODSISTEMAS", codSistema), P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerModulos(ByVal codSistema As Object, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODMODULO, RTRIM(DESMODULO) AS DESMODULO FROM MODULOS WHERE CODSISTEMAS = @CODSISTEMAS AND CODEMPRESA = @CODEMPRESA " & _
                "ORDER BY CODMODULO", P("@CODSISTEMAS", codSistema), P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerModulosDescripcion(ByVal codigo As Double) As DataSet
            Return Consultar("SELECT CODMODULO, RTRIM(DESMODULO) AS DESMODULO FROM MODULOS WHERE CODMODULO = @CODMODULO", P("@CODMODULO", codigo))
        End Function

        ''' <summary>
        ''' Whether the system already has a module of that name (DESMODULO).
        ''' </summary>
        Public Function ExisteModulo(ByVal desModulo As String, ByVal codSistema As Long, ByVal codEmpresa As Long) As Boolean
            Return Existe("SELECT CODMODULO FROM MODULOS WHERE DESMODULO = @DESMODULO AND CODSISTEMAS = @CODSISTEMAS AND CODEMPRESA = @CODEMPRESA", _
                T("@DESMODULO", desModulo), P("@CODSISTEMAS", codSistema), P("@CODEMPRESA", codEmpresa))
        End Function

        Public Sub InsertarModulo(ByVal desModulo As String, ByVal codSistema As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long)
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODMODULO), 0) + 1 FROM MODULOS) " & _
                "INSERT INTO MODULOS(CODMODULO, CODSISTEMAS, CODEMPRESA, DESMODULO, CODUSUARIO, FECGRA) " & _
                "VALUES(@CODIGO, @CODSISTEMAS, @CODEMPRESA, @DESMODULO, @CODUSUARIO, GETDATE())"
            Grabar(sql, {P("@CODSISTEMAS", codSistema), P("@CODEMPRESA", codEmpresa), T("@DESMODULO", desModulo), P("@CODUSUARIO", codUsuario)}, _
                "Modulos", desModulo, desModulo, 1, codUsuario, codEmpresa)
        End Sub

        ''' <summary>
        ''' Whether the user has a rights row for the module. The system number is not needed for
        ''' that: a module belongs to one system.
        ''' </summary>
        Public Function ExisteModuloUsuario(ByVal numSistema As String, ByVal codUsuario As String, ByVal codModulo As Object, ByVal codEmpresa As Long) As Boolean
            Return Existe("SELECT CODMODULO FROM MODULOUSUARIO WHERE CODUSUARIO = @CODUSUARIO AND CODMODULO = @CODMODULO AND CODEMPRESA = @CODEMPRESA", _
                P("@CODUSUARIO", codUsuario), P("@CODMODULO", codModulo), P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function InsertarModulosUsuario(ByVal codModulo As Object, ByVal codUsuario As String, ByVal selects As String, ByVal inserts As String, _
                                               ByVal updates As String, ByVal deletes As String, ByVal prints As String, ByVal vencidas As String, _
                                               ByVal limiteCredito As String, ByVal descuentos As String, ByVal anular As String, ByVal codEmpresa As Long) As Boolean
            Dim sql As String = "INSERT INTO MODULOUSUARIO(CODMODULO, CODUSUARIO, CODEMPRESA, [SELECT], [INSERT], [UPDATE], [DELETE], [PRINT], VENCIDAS, " & _
                "LIMITECREDITO, [DESC], ANULAR) VALUES(@CODMODULO, @CODUSUARIO, @CODEMPRESA, @SELECT, @INSERT, @UPDATE, @DELETE, @PRINT, @VENCIDAS, " & _
                "@LIMITECREDITO, @DESC, @ANULAR)"
            Return Grabar(sql, Derechos(codModulo, codUsuario, codEmpresa, selects, inserts, updates, deletes, prints, vencidas, limiteCredito, descuentos, anular), _
                Nothing, Nothing, Nothing, 1, 0, 0) IsNot Nothing
        End Function

        Public Function ModificarModulosUsuario(ByVal codModulo As Object, ByVal codUsuario As String, ByVal selects As String, ByVal inserts As String, _
                                                ByVal updates As String, ByVal deletes As String, ByVal prints As String, ByVal vencidas As String, _
                                                ByVal limiteCredito As String, ByVal descuentos As String, ByVal anular As String, ByVal codEmpresa As Long) As Boolean
            Dim sql As String = "UPDATE MODULOUSUARIO SET [SELECT] = @SELECT, [INSERT] = @INSERT, [UPDATE] = @UPDATE, [DELETE] = @DELETE, [PRINT] = @PRINT, " & _
                "VENCIDAS = @VENCIDAS, LIMITECREDITO = @LIMITECREDITO, [DESC] = @DESC, ANULAR = @ANULAR " & _
                "WHERE CODMODULO = @CODMODULO AND CODUSUARIO = @CODUSUARIO AND CODEMPRESA = @CODEMPRESA"
            Return Grabar(sql, Derechos(codModulo, codUsuario, codEmpresa, selects, inserts, updates, deletes, prints, vencidas, limiteCredito, descuentos, anular), _
                Nothing, Nothing, Nothing, 2, 0, 0) IsNot Nothing
        End Function

        Private Function Derechos(ByVal codModulo As Object, ByVal codUsuario As String, ByVal codEmpresa As Long, ByVal ParamArray flags() As String) As SqlParameter()
            Return {P("@CODMODULO", codModulo), P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), P("@SELECT", Val(flags(0))), _
                P("@INSERT", Val(flags(1))), P("@UPDATE", Val(flags(2))), P("@DELETE", Val(flags(3))), P("@PRINT", Val(flags(4))), _
                P("@VENCIDAS", Val(flags(5))), P("@LIMITECREDITO", Val(flags(6))), P("@DESC", Val(flags(7))), P("@ANULAR", Val(flags(8)))}
        End Function

        ''' <summary>
        ''' The user's rights on one module of one system, as 0 or 1.
        ''' </summary>
        Public Function DsRecorrerModulosUsuarios(ByVal codSistema As Object, ByVal codUsuario As String, ByVal codModulo As Object, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT MU.CODMODULO, MU.[SELECT] AS SELECTS, MU.[INSERT] AS INSERTS, MU.[UPDATE] AS UPDATES, MU.[DELETE] AS DELETES, " & _
                "MU.[PRINT] AS PRINTS, MU.LIMITECREDITO, MU.VENCIDAS, MU.[DESC] AS DESCS, MU.ANULAR FROM MODULOUSUARIO MU, MODULOS M " & _
                "WHERE MU.CODMODULO = M.CODMODULO AND M.CODSISTEMAS = @CODSISTEMAS AND MU.CODUSUARIO = @CODUSUARIO AND MU.CODMODULO = @CODMODULO " & _
                "AND MU.CODEMPRESA = @CODEMPRESA", P("@CODSISTEMAS", codSistema), P("@CODUSUARIO", codUsuario), P("@CODMODULO", codModulo), _
                P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
