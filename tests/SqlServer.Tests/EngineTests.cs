// Part of the SQL Server stand-in: runs T-SQL batches of the kinds the program sends through the
// engine on PostgreSQL (connection string from SQLSERVER_STANDIN_PG, else the development role).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Npgsql;
using SqlServerStandIn;
using Xunit;

public sealed class Database
{
    public const string Name = "sqlserver_tests";
    public readonly PgEngine Engine;

    public Database()
    {
        string cs = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_PG") ?? "Host=127.0.0.1;Username=sqlstandin;Password=sqlstandin";
        using (var c = new NpgsqlConnection(new NpgsqlConnectionStringBuilder(cs) { Database = "postgres" }.ConnectionString))
        {
            c.Open();
            new NpgsqlCommand("DROP DATABASE IF EXISTS " + Name + " WITH (FORCE)", c).ExecuteNonQuery();
        }
        var dir = new DirectoryInfo(AppContext.BaseDirectory);
        while (!File.Exists(Path.Combine(dir.FullName, "Contabilidad.sln"))) dir = dir.Parent;
        Engine = new PgEngine(cs);
        Engine.EnsureDatabase(Name, () => File.ReadAllText(Path.Combine(dir.FullName, "009_BD", "sql", "schema.sql")));
    }
}

public class EngineTests : IClassFixture<Database>
{
    readonly ISqlSession s;
    public EngineTests(Database db) { s = db.Engine.OpenSession(Database.Name, "sa"); }

    List<SqlResult> Run(string sql, params SqlParam[] ps) => s.Execute(sql, ps).ToList();
    ResultSet Query(string sql, params SqlParam[] ps) => Run(sql, ps).OfType<ResultSet>().Last();
    static SqlParam Text(string name, string value) => new SqlParam(name, "nvarchar(4000)", value);
    int Error(string sql, params SqlParam[] ps) => Assert.Throws<SqlServerException>(() => Run(sql, ps)).Number;

    [Fact]
    public void NestedStaticCursorsWriteEntriesFromATableVariable()
    {
        Run(@"DELETE FROM DETASIENTO WHERE CODASIENTO >= 900 DELETE FROM ASIENTOS WHERE CODASIENTO >= 900
              INSERT INTO ASIENTOS (CODASIENTO, CODEMPRESA, FECHAASIENTO) VALUES (900, 1, '15/12/2025')");
        var rs = Query(@"
            DECLARE @T TABLE (CUENTA NUMERIC(18), IMPORTE NUMERIC(18,5))
            INSERT INTO @T VALUES (10, 1.5) INSERT INTO @T VALUES (20, 2.25)
            DECLARE @COD NUMERIC(25), @CTA NUMERIC(18), @IMP NUMERIC(18,5), @LIN INT, @COMENTARIO CHAR(40), @N INT
            SET @N = 0
            DECLARE C1 CURSOR STATIC FOR SELECT CODASIENTO FROM ASIENTOS WHERE CODASIENTO >= 900
            OPEN C1
            FETCH NEXT FROM C1 INTO @COD
            WHILE @@FETCH_STATUS = 0
            BEGIN
                SET @LIN = 0
                SET @COMENTARIO = 'Ventas del dia ' + CONVERT(VARCHAR(10), (SELECT FECHAASIENTO FROM ASIENTOS WHERE CODASIENTO = @COD), 103)
                DECLARE C2 CURSOR STATIC FOR SELECT CUENTA, IMPORTE FROM @T ORDER BY CUENTA
                OPEN C2
                FETCH NEXT FROM C2 INTO @CTA, @IMP
                WHILE @@FETCH_STATUS = 0
                BEGIN
                    SET @LIN = @LIN + 1
                    IF @CTA = 10 INSERT INTO DETASIENTO (CODASIENTO, CODDETASIENTO, CODPLANCUENTA, COMENTARIO, IMPORTED, IMPORTEH) VALUES (@COD, @LIN, @CTA, @COMENTARIO, @IMP, 0)
                    ELSE INSERT INTO DETASIENTO (CODASIENTO, CODDETASIENTO, CODPLANCUENTA, COMENTARIO, IMPORTED, IMPORTEH) VALUES (@COD, @LIN, @CTA, @COMENTARIO, 0, @IMP)
                    FETCH NEXT FROM C2 INTO @CTA, @IMP
                END
                CLOSE C2
                DEALLOCATE C2
                SET @N = @N + 1
                FETCH NEXT FROM C1 INTO @COD
            END
            CLOSE C1
            DEALLOCATE C1
            SELECT @N AS CONTADOR, (SELECT SUM(IMPORTED) - SUM(IMPORTEH) FROM DETASIENTO WHERE CODASIENTO = 900) AS DIF,
                   (SELECT MAX(RTRIM(COMENTARIO)) FROM DETASIENTO WHERE CODASIENTO = 900) AS COMENTARIO");
        Assert.Equal(new object[] { 1, -0.75m, "Ventas del dia 15/12/2025" }, rs.Rows.Single());
        Assert.Equal(SqlColumnType.Decimal, rs.Columns[1].Type);
    }

    [Fact]
    public void StringsConvertImplicitlyToNumbersAndDayFirstDates()
    {
        var rs = Query("SELECT COUNT(*) AS N FROM EMPRESA WHERE CODEMPRESA = @E AND FECGRA >= @F AND 'empresa  ' = DESEMPRESA",
            Text("@E", "1"), Text("@F", "31/01/2000 2:03:22 p. m."));
        Assert.Equal(1, rs.Rows.Single()[0]);
        rs = Query("SELECT 'A' + RTRIM(CODEMPRESA) + 'B' AS T, CODEMPRESA + '1' AS S, CAST('31/12/2005' AS DATETIME) AS D, STR(1234.5, 10, 0) AS R FROM EMPRESA WHERE CODEMPRESA = 1");
        Assert.Equal(new object[] { "A1B", 2m, new DateTime(2005, 12, 31), "      1235" }, rs.Rows.Single());
        Assert.Equal("", Query("SELECT ISNULL(NULL, '')").Columns[0].Name);
    }

    [Fact]
    public void UnionColumnsTakeTheTypeOfHighestPrecedence()
    {
        const string batch = @"
            DECLARE @T TABLE (CUENTA NUMERIC(25), NUMERO VARCHAR(20))
            INSERT INTO @T VALUES (1110101, @NUMERO)
            SELECT '0' AS ORDEN, 'Cuenta' AS ORIGEN, CUENTA AS NUMERO FROM @T
            UNION ALL SELECT '1', 'Numero', RTRIM(MAX(NUMERO)) FROM @T
            UNION ALL SELECT COUNT(*) + 1, 'Cero', '0' FROM @T
            ORDER BY ORDEN";
        var rs = Query(batch, Text("@NUMERO", "2110101 "));
        Assert.Equal(new[] { SqlColumnType.Int, SqlColumnType.NVarChar, SqlColumnType.Decimal }, rs.Columns.Select(c => c.Type));
        Assert.Equal(new object[] { 1110101m, 2110101m, 0m }, rs.Rows.Select(r => r[2]));
        Assert.Equal(8114, Error(batch, Text("@NUMERO", "211-01")));
    }

    [Fact]
    public void ArithmeticConvertsTextToTheNumberType()
    {
        var rs = Query("SELECT CAST(1.5 AS FLOAT) + LTRIM(STR(2.25, 10, 2)) AS F, CODEMPRESA * RTRIM('3 ') AS N, RTRIM('7') / 2 AS I FROM EMPRESA WHERE CODEMPRESA = 1");
        Assert.Equal(new[] { SqlColumnType.Float, SqlColumnType.Decimal, SqlColumnType.Int }, rs.Columns.Select(c => c.Type));
        Assert.Equal(new object[] { 3.75d, 3m, 3 }, rs.Rows.Single());
        Assert.Equal(8114, Error("SELECT CAST(1 AS FLOAT) - RTRIM('1,5')"));
        Assert.Equal(245, Error("SELECT 1 + RTRIM('X')"));
    }

    [Fact]
    public void OneTableIsReadInTheOrderOfItsPrimaryKey()
    {
        Run(@"DELETE FROM SUCURSAL WHERE CODEMPRESA = 90
              INSERT INTO SUCURSAL (CODSUCURSAL, CODEMPRESA, DESSUCURSAL) VALUES (902, 90, 'NORTE')
              INSERT INTO SUCURSAL (CODSUCURSAL, CODEMPRESA, DESSUCURSAL) VALUES (901, 90, 'SUR')");
        Assert.Equal(new object[] { 901m, 902m }, Query("SELECT CODSUCURSAL FROM SUCURSAL WHERE CODEMPRESA = 90").Rows.Select(r => r[0]));
        Assert.Equal("SUR", Query("SELECT TOP 1 S.DESSUCURSAL FROM SUCURSAL S WHERE S.CODEMPRESA = 90").Rows.Single()[0]);
        Assert.Equal(2, Query("SELECT COUNT(*) FROM SUCURSAL WHERE CODEMPRESA = 90").Rows.Single()[0]);
    }

    [Fact]
    public void ViewsAreCreatedAndDroppedAtRunTime()
    {
        Run("CREATE VIEW FICHAPRUEBA AS SELECT CODEMPRESA AS CODIGO FROM EMPRESA");
        Assert.Single(Query("SELECT CODIGO FROM FICHAPRUEBA").Rows);
        Run("IF EXISTS (SELECT TABLE_NAME FROM INFORMATION_SCHEMA.VIEWS WHERE TABLE_NAME = 'FICHAPRUEBA') DROP VIEW FICHAPRUEBA");
        Assert.Equal(208, Error("SELECT * FROM FICHAPRUEBA"));
    }

    [Fact]
    public void ErrorsCarrySqlServerNumbers()
    {
        Assert.Equal(208, Error("IF @P = '' SELECT * FROM NOEXISTE ELSE SELECT 1", Text("@P", "")));
        Assert.Equal(207, Error("SELECT NOCOLUMNA FROM EMPRESA"));
        Assert.Equal(8114, Error("SELECT CAST('1.234,5' AS NUMERIC(18,5))"));
        Assert.Equal(8134, Error("SELECT 1 / (CODEMPRESA - 1) FROM EMPRESA"));
        Assert.Equal(2627, Error("INSERT INTO EMPRESA (CODEMPRESA) VALUES (1)"));
        Assert.Equal(512, Error("DECLARE @X NUMERIC(18) SET @X = (SELECT CODMODULO FROM MODULOS)"));
        Assert.Equal(40000, Error("SELECT SOUNDEX('A')"));
    }

    [Fact]
    public void UpdateFromChangesOnlyTheJoinedRowsAndRollbackUndoesIt()
    {
        s.BeginTransaction("T");
        Assert.Equal(208, Error("SELECT * FROM NOEXISTE"));
        var n = Run("UPDATE EMPRESA SET DESEMPRESA = RTRIM(S.DESSUCURSAL) FROM EMPRESA E, SUCURSAL S WHERE E.CODEMPRESA = S.CODEMPRESA AND S.CODSUCURSAL = 1").OfType<RowCount>().Single();
        Assert.Equal(1, n.Count);
        Assert.Equal("CASA CENTRAL", Query("SELECT DESEMPRESA FROM EMPRESA WHERE CODEMPRESA = 1").Rows[0][0]);
        s.RollbackTransaction("T");
        Assert.False(s.InTransaction);
        Assert.Equal("EMPRESA", Query("SELECT DESEMPRESA FROM EMPRESA WHERE CODEMPRESA = 1").Rows[0][0]);
    }

    [Fact]
    public void SchemaFunctionsAnswer()
    {
        var rs = Query("SELECT T.SALDO FROM DBO.FNSALDOCUENTA(1, 1, '01/01/2000', '31/12/2099') T");
        Assert.Null(rs.Rows.Single()[0]);
        Assert.Null(Query("SELECT dbo.fnNumeroFacturaVenta(0)").Rows.Single()[0]);
    }

    [Fact]
    public void AnEsPyNowLiteralIsADateAndAParenthesizedColumnKeepsItsName()
    {
        Run(@"DELETE FROM ASIENTOS WHERE CODASIENTO = 950
              INSERT INTO ASIENTOS (CODASIENTO, CODEMPRESA, FECHAASIENTO, FECGRA) VALUES (950, 1, '31/3/2024', '15/12/2025 2:18:39 p. m.')");
        var rs = Query("SELECT DISTINCT(A.CODASIENTO), A.FECGRA FROM ASIENTOS A WHERE A.CODASIENTO = 950");
        Assert.Equal("CODASIENTO", rs.Columns[0].Name);
        Assert.Equal(new DateTime(2025, 12, 15, 14, 18, 39), rs.Rows.Single()[1]);
    }
}
