Imports System.Data.SqlClient
Imports System.Globalization
Imports SentDatos

Namespace SentIva

    ''' <summary>
    ''' VAT rates of a company (IVA), with the debit and credit accounts (CUENTADEBE, CUENTAHABER,
    ''' codes of PLANCUENTAS). PRIORIDAD 1 marks the default rate; saving one with 1 sets the others
    ''' back to 0.
    ''' </summary>
    Public Class Iva

        Private Const Detalle As String = "SELECT I.CODIVA, RTRIM(I.NUMIVA) AS NUMIVA, RTRIM(I.DESIVA) AS DESIVA, I.PORCENTAJEIVA, I.COHEFICIENTE, " & _
            "I.PRIORIDAD, I.CUENTAHABER AS CODCUENTAHABER, RTRIM(H.NUMPLANCUENTA) AS NUMCUENTAHABER, RTRIM(H.DESPLANCUENTA) AS DESCUENTAHABER, " & _
            "I.CUENTADEBE AS CODCUENTADEBE, RTRIM(D.NUMPLANCUENTA) AS NUMCUENTADEBE, RTRIM(D.DESPLANCUENTA) AS DESCUENTADEBE " & _
            "FROM IVA I LEFT OUTER JOIN PLANCUENTAS H ON I.CUENTAHABER = H.CODPLANCUENTA " & _
            "LEFT OUTER JOIN PLANCUENTAS D ON I.CUENTADEBE = D.CODPLANCUENTA WHERE I.CODIVA = @CODIVA"

        ''' <summary>
        ''' A percentage or coefficient as the form shows it ("10,00") or as SQL takes it ("1.1"): a point or a
        ''' comma is the decimal separator.
        ''' </summary>
        Private Shared Function Tasa(ByVal valor As String) As Decimal
            Return Decimal.Parse(valor.Replace(",", "."), NumberStyles.Number, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Returns the new CODIVA, or 0 when nothing was saved. An account given as "NULL" or empty
        ''' is stored as NULL.
        ''' </summary>
        Public Function Insertar(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numIva As String, ByVal desIva As String, _
                                 ByVal porcentaje As String, ByVal coeficiente As String, ByVal prioridad As Integer, ByVal cuentaDebe As Object, _
                                 ByVal cuentaHaber As Object) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODIVA), 0) + 1 FROM IVA) " & _
                "INSERT INTO IVA(CODIVA, CODUSUARIO, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE, PRIORIDAD, CUENTADEBE, CUENTAHABER, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @NUMIVA, @DESIVA, @PORCENTAJEIVA, @COHEFICIENTE, @PRIORIDAD, @CUENTADEBE, @CUENTAHABER, GETDATE()) " & _
                "SELECT @CODIGO"
            If prioridad = 1 Then sql = "UPDATE IVA SET PRIORIDAD = 0 WHERE CODEMPRESA = @CODEMPRESA " & sql
            Return NuevoCodigo(Grabar(sql, {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), T("@NUMIVA", numIva), T("@DESIVA", desIva), _
                P("@PORCENTAJEIVA", Tasa(porcentaje)), P("@COHEFICIENTE", Tasa(coeficiente)), P("@PRIORIDAD", prioridad), P("@CUENTADEBE", cuentaDebe), _
                P("@CUENTAHABER", cuentaHaber)}, "Iva", numIva, desIva, 1, codUsuario, codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numIva As String, ByVal desIva As String, _
                                  ByVal porcentaje As String, ByVal coeficiente As String, ByVal prioridad As Integer, ByVal cuentaDebe As Object, _
                                  ByVal cuentaHaber As Object) As Boolean
            Dim sql As String = "UPDATE IVA SET NUMIVA = @NUMIVA, DESIVA = @DESIVA, PORCENTAJEIVA = @PORCENTAJEIVA, COHEFICIENTE = @COHEFICIENTE, " & _
                "PRIORIDAD = @PRIORIDAD, CUENTADEBE = @CUENTADEBE, CUENTAHABER = @CUENTAHABER, CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() " & _
                "WHERE CODIVA = @CODIVA AND CODEMPRESA = @CODEMPRESA"
            If prioridad = 1 Then sql = "UPDATE IVA SET PRIORIDAD = 0 WHERE CODEMPRESA = @CODEMPRESA " & sql
            Return Grabar(sql, {T("@NUMIVA", numIva), T("@DESIVA", desIva), P("@PORCENTAJEIVA", Tasa(porcentaje)), P("@COHEFICIENTE", Tasa(coeficiente)), _
                P("@PRIORIDAD", prioridad), P("@CUENTADEBE", cuentaDebe), P("@CUENTAHABER", cuentaHaber), P("@CODUSUARIO", codUsuario), _
                P("@CODIVA", codigo), P("@CODEMPRESA", codEmpresa)}, "Iva", numIva, desIva, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM IVA WHERE CODIVA = @CODIVA", {P("@CODIVA", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODIVA FROM IVA WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODIVA", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar(Detalle & " AND I.CODEMPRESA = @CODEMPRESA", P("@CODIVA", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' One rate by its code alone, as a table named "Table".
        ''' </summary>
        Public Function DsRecorrerDescripcion(ByVal codigo As String) As DataTable
            Return Consultar(Detalle, P("@CODIVA", codigo)).Tables("Table")
        End Function

    End Class

End Namespace
