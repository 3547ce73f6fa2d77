Imports System.Data.SqlClient
Imports SentDatos

Namespace SentForm800

    ''' <summary>
    ''' The tax form 800 entered by form Form800: table F801, one row per company and order number
    ''' ORDEN801, with the columns that TalnoTec.Informes.Inf800a prints. The branch and user of the
    ''' row are those of the session, as Inf800a joins them.
    ''' </summary>
    Public Class Formulario800

        ''' <summary>The columns the form edits, in the order the form shows them.</summary>
        Public Shared ReadOnly Campos() As String = {"RAZONSOCIAL", "APELLIDO", "NOMBRE", "MES", "ANHO", "ORIGINAL", "RECTIFICADA", "RECTIFICACION", _
            "A1", "BA1", "B1", "BB1", "C1", "BC1", "D1", "BD1", "E1", "BE1", _
            "A2", "BA2", "B2", "BB2", "C2", "BC2", "D2", "BD2", "E2", "F2", "G2", "BG2", _
            "A3", "B3", "C3", "I90", "I91", "I95", _
            "PEFECT", "PCJECO", "PCHEOT", "CHEQUE", "BANCO", "SUCURSAL", "ANTIC", "BDIA", "BMES", "BANHO", "CMES"}

        Public Function DsRecorrer(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT ORDEN801 FROM F801 WHERE CODEMPRESA = @CODEMPRESA ORDER BY ORDEN801", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsDescripcion(ByVal orden As Long, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT ORDEN801, " & String.Join(", ", Campos) & " FROM F801 WHERE ORDEN801 = @ORDEN AND CODEMPRESA = @CODEMPRESA", _
                P("@ORDEN", orden), P("@CODEMPRESA", codEmpresa))
        End Function

        Private Shared Function Parametros(ByVal valores As IDictionary(Of String, Object)) As List(Of SqlParameter)
            Dim lista As New List(Of SqlParameter)
            For Each campo As String In Campos
                lista.Add(P("@" & campo, If(valores.ContainsKey(campo), valores(campo), Nothing)))
            Next
            Return lista
        End Function

        ''' <summary>Saves a new form with the next order number of the company; returns that number, 0 when it failed.</summary>
        Public Function Insertar(ByVal valores As IDictionary(Of String, Object), ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long) As Long
            Dim lista As List(Of SqlParameter) = Parametros(valores)
            lista.AddRange({P("@CODEMPRESA", codEmpresa), P("@CODSUCURSAL", codSucursal), P("@CODUSUARIO", codUsuario)})
            Dim sql As String = "DECLARE @ORDEN AS NUMERIC(18) SET @ORDEN = (SELECT ISNULL(MAX(ORDEN801), 0) + 1 FROM F801 WHERE CODEMPRESA = @CODEMPRESA) " & _
                "INSERT INTO F801(ORDEN801, CODEMPRESA, CODSUCURSAL, CODUSUARIO, " & String.Join(", ", Campos) & ") " & _
                "VALUES(@ORDEN, @CODEMPRESA, @CODSUCURSAL, @CODUSUARIO, @" & String.Join(", @", Campos) & ") SELECT @ORDEN"
            Return NuevoCodigo(Grabar(sql, lista.ToArray, "Form800", "", "Formulario 800", 1, codUsuario, codEmpresa))
        End Function

        Public Function Modificar(ByVal orden As Long, ByVal valores As IDictionary(Of String, Object), ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long) As Boolean
            Dim lista As List(Of SqlParameter) = Parametros(valores)
            lista.AddRange({P("@ORDEN", orden), P("@CODEMPRESA", codEmpresa), P("@CODSUCURSAL", codSucursal), P("@CODUSUARIO", codUsuario)})
            Dim asignaciones As New List(Of String)
            For Each campo As String In Campos
                asignaciones.Add(campo & " = @" & campo)
            Next
            Return Grabar("UPDATE F801 SET CODSUCURSAL = @CODSUCURSAL, CODUSUARIO = @CODUSUARIO, " & String.Join(", ", asignaciones) & _
                " WHERE ORDEN801 = @ORDEN AND CODEMPRESA = @CODEMPRESA", lista.ToArray, "Form800", CStr(orden), "Formulario 800", 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal orden As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean
            Return Grabar("DELETE FROM F801 WHERE ORDEN801 = @ORDEN AND CODEMPRESA = @CODEMPRESA", {P("@ORDEN", orden), P("@CODEMPRESA", codEmpresa)}, _
                "Form800", CStr(orden), "Formulario 800", 3, codUsuario, codEmpresa) IsNot Nothing
        End Function

    End Class

End Namespace
