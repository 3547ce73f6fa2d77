Imports System.Data.SqlClient
Imports SentDatos

Namespace sentAdecuacion

    ''' <summary>
    ''' Report layouts ("adecuación fiscal") of a company. ADECUACION holds one row per column of a
    ''' layout (COLADECUACION 1..n, each with the layout's name), so its column count is the highest
    ''' COLADECUACION, as the reports read it (MAX(COLADECUACION) ... GROUP BY CODADECUACION);
    ''' COLUMNASADECUACION the title of each column; DETADECUACION the lines of the layout, numbered
    ''' in the order shown, one row for each column, as the model report reads each column's lines;
    ''' DET2ADECUACION the accounts or formulas of each line in each column, numbered by SUBLINEA,
    ''' with the balance taken ("Actual", "Anterior", "Variacion") in ACCION, read back as Saldo.
    ''' </summary>
    Public Class Adecuacion

        Private Shared Function Sentencia(ByVal sql As String, ByVal ParamArray parametros() As SqlParameter) As KeyValuePair(Of String, SqlParameter())
            Return New KeyValuePair(Of String, SqlParameter())(sql, parametros)
        End Function

        ''' <summary>
        ''' Adds the rows of the columns after @COLUMNA up to @COLADECUACION (none while @COLUMNA is
        ''' NULL).
        ''' </summary>
        Private Const AgregarColumnas As String = "WHILE @COLUMNA < @COLADECUACION BEGIN SET @COLUMNA = @COLUMNA + 1 " & _
            "INSERT INTO ADECUACION(CODADECUACION, COLADECUACION, CODEMPRESA, CODUSUARIO, DESADECUACION, FECGRA) " & _
            "VALUES(@CODIGO, @COLUMNA, @CODEMPRESA, @CODUSUARIO, @DESADECUACION, GETDATE()) END "

        ''' <summary>
        ''' Returns the new CODADECUACION, or 0 when nothing was saved.
        ''' </summary>
        Public Function Insertar(ByVal desAdecuacion As String, ByVal columnas As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18), @COLUMNA AS INT SET @CODIGO = (SELECT ISNULL(MAX(CODADECUACION), 0) + 1 FROM ADECUACION) " & _
                "SET @COLUMNA = 0 " & AgregarColumnas & "SELECT @CODIGO"
            Return NuevoCodigo(Datos.Grabar(sql, {P("@COLADECUACION", columnas), P("@CODEMPRESA", codEmpresa), P("@CODUSUARIO", codUsuario), _
                T("@DESADECUACION", desAdecuacion)}, "Adecuacion", "", desAdecuacion, 1, codUsuario, codEmpresa))
        End Function

        ''' <summary>
        ''' Renames the layout and gives it columnas columns: the rows of the columns beyond are
        ''' dropped, the missing ones added.
        ''' </summary>
        Public Function Modificar(ByVal codigo As String, ByVal desAdecuacion As String, ByVal columnas As Integer, ByVal codUsuario As Long, _
                                  ByVal codEmpresa As Long) As Boolean
            Dim sql As String = "DELETE FROM ADECUACION WHERE CODADECUACION = @CODIGO AND CODEMPRESA = @CODEMPRESA AND COLADECUACION > @COLADECUACION " & _
                "DECLARE @COLUMNA AS INT SET @COLUMNA = (SELECT MAX(COLADECUACION) FROM ADECUACION WHERE CODADECUACION = @CODIGO AND CODEMPRESA = @CODEMPRESA) " & _
                AgregarColumnas & "UPDATE ADECUACION SET DESADECUACION = @DESADECUACION, CODUSUARIO = @CODUSUARIO, " & _
                "FECGRA = GETDATE() WHERE CODADECUACION = @CODIGO AND CODEMPRESA = @CODEMPRESA"
            Return Datos.Grabar(sql, {T("@DESADECUACION", desAdecuacion), P("@COLADECUACION", columnas), P("@CODUSUARIO", codUsuario), _
                P("@CODIGO", codigo), P("@CODEMPRESA", codEmpresa)}, "Adecuacion", codigo, desAdecuacion, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        ''' <summary>
        ''' Deletes a layout with its column titles. A layout that has lines is kept, and False is
        ''' returned, as the form reports ("para proteger datos relacionados").
        ''' </summary>
        Public Function Eliminar(ByVal codigo As Integer) As Boolean
            If Existe("SELECT LINEA FROM DETADECUACION WHERE CODADECUACION = @CODADECUACION", P("@CODADECUACION", codigo)) Then Return False
            Return Datos.Grabar("DELETE FROM COLUMNASADECUACION WHERE CODADECUACION = @CODADECUACION " & _
                "DELETE FROM ADECUACION WHERE CODADECUACION = @CODADECUACION", {P("@CODADECUACION", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODADECUACION AS CodAdecuacion FROM ADECUACION WHERE CODEMPRESA = @CODEMPRESA GROUP BY CODADECUACION ORDER BY CODADECUACION", _
                P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataSet
            Return Consultar("SELECT CODADECUACION AS CodAdecuacion, RTRIM(DESADECUACION) AS DesAdecuacion, MAX(COLADECUACION) AS ColAdecuacion " & _
                "FROM ADECUACION WHERE CODADECUACION = @CODADECUACION GROUP BY CODADECUACION, DESADECUACION", P("@CODADECUACION", codigo))
        End Function

        ''' <summary>
        ''' The layouts of a company with their column count, for a combo box.
        ''' </summary>
        Public Function ComBoBoxAdecuacion(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODADECUACION AS CodAdecuacion, RTRIM(DESADECUACION) AS DesAdecuacion, MAX(COLADECUACION) AS COLADECUACION " & _
                "FROM ADECUACION WHERE CODEMPRESA = @CODEMPRESA GROUP BY CODADECUACION, DESADECUACION ORDER BY DESADECUACION", P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' The title of each column of a layout in column order (Descripcion, empty while it has
        ''' none), open until the caller closes the reader.
        ''' </summary>
        Public Function DesColumnas(ByVal codigo As Object) As SqlDataReader
            Return Lector("SELECT ISNULL(RTRIM(C.DESCRIPCION), '') AS Descripcion FROM ADECUACION A LEFT JOIN COLUMNASADECUACION C " & _
                "ON C.CODADECUACION = A.CODADECUACION AND C.COLUMNA = A.COLADECUACION WHERE A.CODADECUACION = @CODADECUACION " & _
                "ORDER BY A.COLADECUACION", P("@CODADECUACION", codigo))
        End Function

        ''' <summary>
        ''' Replaces the column titles of a layout by the rows of tabla (column Descripcion), in
        ''' order.
        ''' </summary>
        Public Function ModificarColumnas(ByVal codigo As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal tabla As DataTable) As Boolean
            If tabla Is Nothing Then Return False
            Dim lote As New List(Of KeyValuePair(Of String, SqlParameter()))
            lote.Add(Sentencia("DELETE FROM COLUMNASADECUACION WHERE CODADECUACION = @CODADECUACION", P("@CODADECUACION", codigo)))
            Dim columna As Integer = 0
            For Each fila As DataRow In tabla.Rows
                If fila.RowState = DataRowState.Deleted Then Continue For
                columna += 1
                lote.Add(Sentencia("INSERT INTO COLUMNASADECUACION(CODADECUACION, COLUMNA, DESCRIPCION) VALUES(@CODADECUACION, @COLUMNA, @DESCRIPCION)", _
                    P("@CODADECUACION", codigo), P("@COLUMNA", columna), T("@DESCRIPCION", If(IsDBNull(fila("Descripcion")), "", CStr(fila("Descripcion"))))))
            Next
            Return Datos.Grabar(lote, "Adecuacion", CStr(codigo), "Columnas", 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        ''' <summary>
        ''' The lines of a layout in order, once each (Linea, CodAdecuacion, ColAdecuacion,
        ''' Descripcion, Simbolo). Column 0 gives them with the column count they were saved with;
        ''' any other column gives them tagged with that column, whose accounts DetAdecuacion2 then
        ''' reads.
        ''' </summary>
        Public Function DetAdecuacion(ByVal codigo As Object, ByVal columna As Integer) As SqlDataReader
            Return Lector("SELECT LINEA AS Linea, CODADECUACION AS CodAdecuacion, " & _
                "CASE WHEN @COLUMNA = 0 THEN COLADECUACION ELSE @COLUMNA END AS ColAdecuacion, " & _
                "ISNULL(RTRIM(DESCRIPCION), '') AS Descripcion, ISNULL(RTRIM(SIMBOLO), '') AS Simbolo " & _
                "FROM DETADECUACION WHERE CODADECUACION = @CODADECUACION " & _
                "AND COLADECUACION = (SELECT MAX(COLADECUACION) FROM DETADECUACION WHERE CODADECUACION = @CODADECUACION) ORDER BY LINEA", _
                P("@COLUMNA", columna), P("@CODADECUACION", codigo))
        End Function

        Private Const Cuentas As String = "SELECT SUBLINEA AS SubLinea, LINEA AS Linea, CODADECUACION AS CodAdecuacion, COLADECUACION AS ColAdecuacion, " & _
            "ISNULL(CUENTA, 0) AS Cuenta, ISNULL(RTRIM(DESCRIPCION), '') AS Descripcion, ISNULL(RTRIM(ACCION), '') AS Saldo, " & _
            "ISNULL(RTRIM(SIMBOLO), '') AS Simbolo FROM DET2ADECUACION WHERE CODADECUACION = @CODADECUACION "

        ''' <summary>
        ''' The accounts or formulas of one line in one column, in order.
        ''' </summary>
        Public Function DetAdecuacion2(ByVal codigo As Object, ByVal linea As Object, ByVal columna As Object) As SqlDataReader
            Return Lector(Cuentas & "AND LINEA = @LINEA AND COLADECUACION = @COLADECUACION ORDER BY SUBLINEA", _
                P("@CODADECUACION", codigo), P("@LINEA", linea), P("@COLADECUACION", columna))
        End Function

        ''' <summary>
        ''' Every account or formula of a layout, by line, column and order.
        ''' </summary>
        Public Function DetAdecuacion2DescripcionTotal(ByVal codigo As Object) As SqlDataReader
            Return Lector(Cuentas & "ORDER BY LINEA, COLADECUACION, SUBLINEA", P("@CODADECUACION", codigo))
        End Function

        ''' <summary>
        ''' Replaces the lines and accounts of a layout of columnas columns. lineas holds Codigo,
        ''' Descripcion and Simbolo in the order shown; cuentas holds Codigo (the line), Columna,
        ''' Cuenta, Descripcion, Saldo and Simbolo. Lines are renumbered 1..n in that order, each
        ''' stored for every column, and their accounts follow them.
        ''' </summary>
        Public Function Grabar(ByVal codigo As Object, ByVal columnas As Integer, ByVal lineas As DataTable, ByVal cuentas As DataTable) As Boolean
            Dim lote As New List(Of KeyValuePair(Of String, SqlParameter()))
            lote.Add(Sentencia("DELETE FROM DET2ADECUACION WHERE CODADECUACION = @CODADECUACION " & _
                "DELETE FROM DETADECUACION WHERE CODADECUACION = @CODADECUACION", P("@CODADECUACION", codigo)))
            Dim numero As New Dictionary(Of String, Integer)
            For Each fila As DataRow In lineas.Rows
                If fila.RowState = DataRowState.Deleted Then Continue For
                Dim linea As Integer = numero.Count + 1
                numero(Texto(fila("Codigo"))) = linea
                lote.Add(Sentencia("DECLARE @COLUMNA AS INT SET @COLUMNA = 0 WHILE @COLUMNA < @COLUMNAS BEGIN SET @COLUMNA = @COLUMNA + 1 " & _
                    "INSERT INTO DETADECUACION(CODADECUACION, LINEA, COLADECUACION, DESCRIPCION, SIMBOLO) " & _
                    "VALUES(@CODADECUACION, @LINEA, @COLUMNA, @DESCRIPCION, @SIMBOLO) END", P("@CODADECUACION", codigo), P("@LINEA", linea), _
                    P("@COLUMNAS", columnas), T("@DESCRIPCION", Texto(fila("Descripcion"))), T("@SIMBOLO", Texto(fila("Simbolo")))))
            Next
            Dim subLinea As Integer = 0
            For Each fila As DataRow In cuentas.Rows
                If fila.RowState = DataRowState.Deleted OrElse Not numero.ContainsKey(Texto(fila("Codigo"))) Then Continue For
                subLinea += 1
                lote.Add(Sentencia("INSERT INTO DET2ADECUACION(CODADECUACION, SUBLINEA, LINEA, COLADECUACION, CUENTA, DESCRIPCION, ACCION, SIMBOLO) " & _
                    "VALUES(@CODADECUACION, @SUBLINEA, @LINEA, @COLADECUACION, @CUENTA, @DESCRIPCION, @ACCION, @SIMBOLO)", P("@CODADECUACION", codigo), _
                    P("@SUBLINEA", subLinea), P("@LINEA", numero(Texto(fila("Codigo")))), P("@COLADECUACION", fila("Columna")), P("@CUENTA", fila("Cuenta")), _
                    T("@DESCRIPCION", Texto(fila("Descripcion"))), T("@ACCION", Texto(fila("Saldo"))), T("@SIMBOLO", Texto(fila("Simbolo")))))
            Next
            Return Datos.Grabar(lote, Nothing, Nothing, Nothing, 2, 0, 0) IsNot Nothing
        End Function

        Private Shared Function Texto(ByVal valor As Object) As String
            If valor Is Nothing OrElse IsDBNull(valor) Then Return ""
            Return CStr(valor)
        End Function

    End Class

End Namespace
