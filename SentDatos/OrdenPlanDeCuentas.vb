Imports System.Data.SqlClient
Imports SentDatos

Namespace sentOrdenPlanDeCuentas

    ''' <summary>
    ''' The company's one row of ORDENPLANDECUENTAS: which first digit of an account number stands
    ''' for assets, liabilities, income, expenses, result and equity (and two spare groups).
    ''' </summary>
    Public Class OrdenPlanDeCuentas

        Public Sub Insertar(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal activo As String, ByVal pasivo As String, ByVal ingresos As String, _
                            ByVal egresos As String, ByVal resultado As String, ByVal patrimonio As String, ByVal futuro1 As String, ByVal futuro2 As String)
            Dim sql As String = "INSERT INTO ORDENPLANDECUENTAS(CODEMPRESA, CODUSUARIO, ACTIVO, PASIVO, INGRESOS, EGRESOS, RESULTADO, PATRIMONIO, " & _
                "FUTURO1, FUTURO2, FECGRA) VALUES(@CODEMPRESA, @CODUSUARIO, @ACTIVO, @PASIVO, @INGRESOS, @EGRESOS, @RESULTADO, @PATRIMONIO, " & _
                "@FUTURO1, @FUTURO2, GETDATE())"
            Grabar(sql, Valores(codUsuario, codEmpresa, activo, pasivo, ingresos, egresos, resultado, patrimonio, futuro1, futuro2), _
                "OrdenPlanDeCuentas", CStr(codEmpresa), "", 1, codUsuario, codEmpresa)
        End Sub

        Public Sub Modificar(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal activo As Long, ByVal pasivo As Long, ByVal ingresos As Long, _
                             ByVal egresos As Long, ByVal resultado As Long, ByVal patrimonio As Long, ByVal futuro1 As Long, ByVal futuro2 As Long)
            Dim sql As String = "UPDATE ORDENPLANDECUENTAS SET CODUSUARIO = @CODUSUARIO, ACTIVO = @ACTIVO, PASIVO = @PASIVO, INGRESOS = @INGRESOS, " & _
                "EGRESOS = @EGRESOS, RESULTADO = @RESULTADO, PATRIMONIO = @PATRIMONIO, FUTURO1 = @FUTURO1, FUTURO2 = @FUTURO2, FECGRA = GETDATE() " & _
                "WHERE CODEMPRESA = @CODEMPRESA"
            Grabar(sql, Valores(codUsuario, codEmpresa, activo, pasivo, ingresos, egresos, resultado, patrimonio, futuro1, futuro2), _
                "OrdenPlanDeCuentas", CStr(codEmpresa), "", 2, codUsuario, codEmpresa)
        End Sub

        Private Function Valores(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal ParamArray grupos() As Object) As SqlParameter()
            Return {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), P("@ACTIVO", grupos(0)), P("@PASIVO", grupos(1)), _
                P("@INGRESOS", grupos(2)), P("@EGRESOS", grupos(3)), P("@RESULTADO", grupos(4)), P("@PATRIMONIO", grupos(5)), _
                P("@FUTURO1", grupos(6)), P("@FUTURO2", grupos(7))}
        End Function

        Public Function DsRecorrerDescripcion(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT ACTIVO AS Activo, PASIVO AS Pasivo, INGRESOS AS Ingresos, EGRESOS AS Egresos, RESULTADO AS Resultado, " & _
                "PATRIMONIO AS Patrimonio, FUTURO1 AS Futuro1, FUTURO2 AS Futuro2 FROM ORDENPLANDECUENTAS WHERE CODEMPRESA = @CODEMPRESA", _
                P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
