Imports System.Data.SqlClient
Imports SentDatos

Namespace SentEmpresa

    ''' <summary>
    ''' Companies (EMPRESA). The new company's first user is created after it, so Insertar takes the
    ''' user as "NULL" and Modificar sets it.
    ''' </summary>
    Public Class Empresa

        Private Const Campos As String = "NOMFANTASIA, NOMCONTRIBUYENTE, RUCCONTRIBUYENTE, NOMREPRESENTANTE, RUCREPRESENTANTE, DESEMPRESA, DIRECCION, " & _
            "TELEFONO, EMAIL, NUMPATRONAL, PREDETERMINADA"

        ''' <summary>
        ''' Returns the new CODEMPRESA, or 0 when nothing was saved. The first argument is not used.
        ''' No audit row is written, since the company and its user do not exist yet.
        ''' </summary>
        Public Function Insertar(ByVal codigo As Integer, ByVal codUsuario As String, ByVal nomFantasia As String, ByVal nomContribuyente As String, _
                                 ByVal rucContribuyente As String, ByVal nomRepresentante As String, ByVal rucRepresentante As String, _
                                 ByVal desEmpresa As String, ByVal direccion As String, ByVal telefono As String, ByVal email As String, _
                                 ByVal numPatronal As String, ByVal predeterminada As Integer) As Integer
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODEMPRESA), 0) + 1 FROM EMPRESA) " & _
                "INSERT INTO EMPRESA(CODEMPRESA, CODUSUARIO, " & Campos & ", FECGRA) VALUES(@CODIGO, @CODUSUARIO, @NOMFANTASIA, @NOMCONTRIBUYENTE, " & _
                "@RUCCONTRIBUYENTE, @NOMREPRESENTANTE, @RUCREPRESENTANTE, @DESEMPRESA, @DIRECCION, @TELEFONO, @EMAIL, @NUMPATRONAL, @PREDETERMINADA, " & _
                "GETDATE()) SELECT @CODIGO"
            Dim ps As SqlParameter() = Valores(codUsuario, nomFantasia, nomContribuyente, rucContribuyente, nomRepresentante, rucRepresentante, desEmpresa, _
                direccion, telefono, email, numPatronal, predeterminada)
            Return NuevoCodigo(Grabar(sql, ps, Nothing, Nothing, Nothing, 1, 0, 0))
        End Function

        ''' <summary>
        ''' False when nothing was saved.
        ''' </summary>
        Public Function Modificar(ByVal codigo As Integer, ByVal codUsuario As Long, ByVal nomFantasia As String, ByVal nomContribuyente As String, _
                             ByVal rucContribuyente As String, ByVal nomRepresentante As String, ByVal rucRepresentante As String, _
                             ByVal desEmpresa As String, ByVal direccion As String, ByVal telefono As String, ByVal email As String, _
                             ByVal numPatronal As String, ByVal predeterminada As Integer) As Boolean
            Dim sql As String = "UPDATE EMPRESA SET CODUSUARIO = @CODUSUARIO, NOMFANTASIA = @NOMFANTASIA, NOMCONTRIBUYENTE = @NOMCONTRIBUYENTE, " & _
                "RUCCONTRIBUYENTE = @RUCCONTRIBUYENTE, NOMREPRESENTANTE = @NOMREPRESENTANTE, RUCREPRESENTANTE = @RUCREPRESENTANTE, " & _
                "DESEMPRESA = @DESEMPRESA, DIRECCION = @DIRECCION, TELEFONO = @TELEFONO, EMAIL = @EMAIL, NUMPATRONAL = @NUMPATRONAL, " & _
                "PREDETERMINADA = @PREDETERMINADA, FECGRA = GETDATE() WHERE CODEMPRESA = @CODEMPRESA"
            Dim ps As New List(Of SqlParameter)(Valores(codUsuario, nomFantasia, nomContribuyente, rucContribuyente, nomRepresentante, rucRepresentante, _
                desEmpresa, direccion, telefono, email, numPatronal, predeterminada))
            ps.Add(P("@CODEMPRESA", codigo))
            Return Grabar(sql, ps.ToArray(), "Empresa", CStr(codigo), desEmpresa, 2, codUsuario, codigo) IsNot Nothing
        End Function

        Private Function Valores(ByVal codUsuario As Object, ByVal ParamArray datos() As Object) As SqlParameter()
            Return {P("@CODUSUARIO", codUsuario), T("@NOMFANTASIA", datos(0)), T("@NOMCONTRIBUYENTE", datos(1)), T("@RUCCONTRIBUYENTE", datos(2)), _
                T("@NOMREPRESENTANTE", datos(3)), T("@RUCREPRESENTANTE", datos(4)), T("@DESEMPRESA", datos(5)), T("@DIRECCION", datos(6)), _
                T("@TELEFONO", datos(7)), T("@EMAIL", datos(8)), T("@NUMPATRONAL", datos(9)), P("@PREDETERMINADA", datos(10))}
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM EMPRESA WHERE CODEMPRESA = @CODEMPRESA", {P("@CODEMPRESA", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo() As DataSet
            Return Consultar("SELECT CODEMPRESA FROM EMPRESA ORDER BY CODEMPRESA")
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Double) As DataSet
            Return Consultar("SELECT CODEMPRESA, CODUSUARIO, RTRIM(NOMFANTASIA) AS NOMFANTASIA, RTRIM(NOMCONTRIBUYENTE) AS NOMCONTRIBUYENTE, " & _
                "RTRIM(RUCCONTRIBUYENTE) AS RUCCONTRIBUYENTE, RTRIM(NOMREPRESENTANTE) AS NOMREPRESENTANTE, RTRIM(RUCREPRESENTANTE) AS RUCREPRESENTANTE, " & _
                "RTRIM(DESEMPRESA) AS DESEMPRESA, RTRIM(DIRECCION) AS DIRECCION, RTRIM(TELEFONO) AS TELEFONO, RTRIM(EMAIL) AS EMAIL, " & _
                "RTRIM(NUMPATRONAL) AS NUMPATRONAL, ISNULL(PREDETERMINADA, 0) AS PREDETERMINADA FROM EMPRESA WHERE CODEMPRESA = @CODEMPRESA", _
                P("@CODEMPRESA", codigo))
        End Function

        ''' <summary>
        ''' Every company as Codigo and Descripcion (its fantasy name), open on its own connection
        ''' until the caller closes the reader.
        ''' </summary>
        Public Function TodosLasEmpresas() As SqlDataReader
            Return Lector("SELECT CODEMPRESA AS Codigo, RTRIM(ISNULL(NOMFANTASIA, '')) AS Descripcion FROM EMPRESA ORDER BY CODEMPRESA")
        End Function

    End Class

End Namespace
