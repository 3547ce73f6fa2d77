// Part of the SQL Server stand-in: one client session. Set-based statements are translated and run on
// PostgreSQL; the procedural ones (variables, IF/WHILE, cursors, table variables, transactions) are
// carried out here, handing each inner statement to PostgreSQL with the variables as parameters.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.SqlServer.TransactSql.ScriptDom;
using Npgsql;
using NpgsqlTypes;

namespace SqlServerStandIn
{
    sealed class PgSession : ISqlSession
    {
        sealed class Var
        {
            public string PgType;      // null: a client string parameter, sent untyped so PostgreSQL converts it
            public object Value;
            public string Table;       // table variables
        }

        sealed class Cursor
        {
            public SelectStatement Select;
            public List<object[]> Rows;
            public int Position;
        }

        enum Flow { None, Break, Continue, Return }

        readonly PgEngine engine;
        readonly string initialDatabase;
        NpgsqlConnection conn;
        Dictionary<string, Var> vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<string, Cursor> cursors = new Dictionary<string, Cursor>(StringComparer.OrdinalIgnoreCase);
        readonly List<string> tempTables = new List<string>();
        int fetchStatus = -1, tranCount, tempCounter;
        string tranName = "";
        long rowCount;
        Flow flow;
        volatile bool cancelled;
        volatile NpgsqlCommand current;

        public string Database { get; private set; }
        public bool InTransaction => tranCount > 0;

        public PgSession(PgEngine engine, string database)
        {
            this.engine = engine;
            initialDatabase = Database = database;
            conn = engine.Open(database);
        }

        public void Dispose() { try { conn?.Dispose(); } catch { } conn = null; }

        // ---------- transactions ----------

        void Raw(string sql) { using var c = new NpgsqlCommand(sql, conn); c.ExecuteNonQuery(); }

        public void BeginTransaction(string name) { if (tranCount++ == 0) { Raw("BEGIN"); tranName = name ?? ""; } }
        public void CommitTransaction(string name)
        {
            if (tranCount == 0) throw new SqlServerException(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            if (--tranCount == 0) Raw("COMMIT");
        }
        public void RollbackTransaction(string name)
        {
            if (tranCount == 0) throw new SqlServerException(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            // Only the outermost transaction's name (case-sensitive) rolls back; any other leaves the transaction open.
            if (!string.IsNullOrEmpty(name) && name != tranName)
                throw new SqlServerException(6401, $"Cannot roll back {name}. No transaction or savepoint of that name was found.");
            tranCount = 0;
            Raw("ROLLBACK");
        }

        public void Reset()
        {
            if (tranCount > 0) { tranCount = 0; try { Raw("ROLLBACK"); } catch { } }
            vars.Clear(); cursors.Clear(); fetchStatus = -1; rowCount = 0;
            DropTemps();
            if (!Database.Equals(initialDatabase, StringComparison.OrdinalIgnoreCase)) Use(initialDatabase);
        }

        public void Cancel()
        {
            cancelled = true;
            try { current?.Cancel(); } catch { }
        }

        void Use(string db)
        {
            if (tranCount > 0) throw new SqlServerException(226, "USE statement not allowed within multi-statement transaction.");
            var c = engine.Open(db);
            conn.Dispose();
            conn = c;
            Database = db;
        }

        void DropTemps()
        {
            foreach (var t in tempTables) try { Raw("DROP TABLE IF EXISTS " + t); } catch { }
            tempTables.Clear();
        }

        // ---------- batches ----------

        public IEnumerable<SqlResult> Execute(string batch, IReadOnlyList<SqlParam> parameters)
        {
            cancelled = false;
            var parser = new TSql160Parser(true);
            var script = parser.Parse(new StringReader(batch), out IList<ParseError> errors) as TSqlScript;
            if (errors.Count > 0)
            {
                var e = errors[0];
                Console.Error.WriteLine($"[sqlserver] syntax error line {e.Line}: {e.Message} in: {batch}");
                throw new SqlServerException(102, $"Incorrect syntax near line {e.Line}: {e.Message}");
            }
            vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
            foreach (var p in parameters ?? Array.Empty<SqlParam>())
                vars[p.Name.StartsWith("@") ? p.Name : "@" + p.Name] = ClientParam(p);
            flow = Flow.None;
            try
            {
                foreach (var b in script.Batches)
                    foreach (var st in b.Statements)
                    {
                        foreach (var r in Run(st)) yield return r;
                        if (flow == Flow.Return) yield break;
                    }
            }
            finally
            {
                cursors.Clear();
                DropTemps();
            }
        }

        static readonly Regex SpanishTime = new Regex(@"^\s*\d{1,2}/\d{1,2}/\d{2,4}\s+\d{1,2}:\d{2}(:\d{2}(\.\d+)?)?\s*[ap]\.\s?m\.\s*$", RegexOptions.IgnoreCase);

        static Var ClientParam(SqlParam p)
        {
            string t = (p.DeclaredType ?? "nvarchar").ToLowerInvariant();
            string bt = Regex.Match(t, @"^\w+").Value;
            object v = p.Value is DBNull ? null : p.Value;
            switch (bt)
            {
                case "int": return new Var { PgType = "integer", Value = v };
                case "bigint": return new Var { PgType = "bigint", Value = v };
                case "smallint": case "tinyint": return new Var { PgType = "smallint", Value = v == null ? null : (object)Convert.ToInt16(v) };
                case "bit": return new Var { PgType = "boolean", Value = v };
                case "decimal": case "numeric": case "money": return new Var { PgType = "numeric", Value = v };
                case "float": case "real": return new Var { PgType = "double precision", Value = v == null ? null : (object)Convert.ToDouble(v) };
                case "datetime": case "smalldatetime": case "datetime2": case "date":
                    return new Var { PgType = "timestamp(3)", Value = v is DateTime d ? DateTime.SpecifyKind(d, DateTimeKind.Unspecified) : v };
                case "varbinary": case "binary": case "image": return new Var { PgType = "bytea", Value = v };
                case "uniqueidentifier": return new Var { PgType = "uuid", Value = v };
                default:
                    if (v is string s && SpanishTime.IsMatch(s))
                        v = Regex.Replace(s, @"([ap])\.\s?m\.", m => m.Groups[1].Value.ToUpperInvariant() + "M", RegexOptions.IgnoreCase);
                    return new Var { PgType = null, Value = v };
            }
        }

        // ---------- PostgreSQL calls ----------

        sealed class Bound
        {
            public readonly List<NpgsqlParameter> Parameters = new List<NpgsqlParameter>();
            public readonly Dictionary<string, string> Names = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        }

        Translator NewTranslator(Bound b) => new Translator
        {
            Variable = name => Param(b, name),
            QueryTypes = sql => QueryTypes(sql, b),
            PrimaryKeyOf = PrimaryKeyOf,
            TableVariable = name => Lookup(name).Table ?? throw new SqlServerException(1087, $"Must declare the table variable \"{name}\"."),
            ColumnTypeOf = (table, column) =>
            {
                using var c = new NpgsqlCommand("SELECT data_type FROM information_schema.columns WHERE table_name = $1 AND column_name = $2 LIMIT 1", conn);
                c.Parameters.Add(new NpgsqlParameter { Value = table.ToLowerInvariant() });
                c.Parameters.Add(new NpgsqlParameter { Value = column.ToLowerInvariant() });
                return c.ExecuteScalar() as string;
            }
        };

        readonly Dictionary<string, IReadOnlyList<string>> primaryKeys = new Dictionary<string, IReadOnlyList<string>>(StringComparer.OrdinalIgnoreCase);

        /// <summary>A table's primary-key columns in key order, asked of PostgreSQL once a session (none for a view or an unknown name).</summary>
        IReadOnlyList<string> PrimaryKeyOf(string table)
        {
            if (primaryKeys.TryGetValue(table, out var key)) return key;
            using var c = new NpgsqlCommand("SELECT a.attname FROM pg_index i JOIN pg_attribute a ON a.attrelid = i.indrelid AND a.attnum = ANY(i.indkey) " +
                "WHERE i.indrelid = to_regclass($1) AND i.indisprimary ORDER BY array_position(i.indkey::int2[], a.attnum)", conn);
            c.Parameters.Add(new NpgsqlParameter { Value = Translator.Id(table) });
            var columns = new List<string>();
            using (var r = c.ExecuteReader())
                while (r.Read()) columns.Add(r.GetString(0));
            return primaryKeys[table] = columns;
        }

        /// <summary>PostgreSQL's description of a query's column types (pg_type names), without running it; null when it fails.</summary>
        IReadOnlyList<string> QueryTypes(string sql, Bound b)
        {
            var copy = new Bound();
            if (b != null) copy.Parameters.AddRange(b.Parameters.Select(p => p.Clone()));
            try
            {
                return Pg(sql, copy, cmd =>
                {
                    using var r = cmd.ExecuteReader(System.Data.CommandBehavior.SchemaOnly);
                    return r.GetColumnSchema().Select(c => c.PostgresType.InternalName).ToList();
                });
            }
            catch (SqlServerException) { return null; }
        }

        Var Lookup(string name) =>
            vars.TryGetValue(name, out var v) ? v : throw new SqlServerException(137, $"Must declare the scalar variable \"{name}\".");

        string Param(Bound b, string name)
        {
            if (b.Names.TryGetValue(name, out var s)) return s;
            NpgsqlParameter p;
            if (name.StartsWith("@@"))
            {
                int value = name.ToUpperInvariant() switch
                {
                    "@@FETCH_STATUS" => fetchStatus,
                    "@@ROWCOUNT" => (int)rowCount,
                    "@@TRANCOUNT" => tranCount,
                    "@@ERROR" => 0,
                    _ => throw new UntranslatableException(name)
                };
                p = new NpgsqlParameter { NpgsqlDbType = NpgsqlDbType.Integer, Value = value };
            }
            else
            {
                var v = Lookup(name);
                if (v.Table != null) throw new SqlServerException(137, $"Must declare the scalar variable \"{name}\".");
                p = new NpgsqlParameter { NpgsqlDbType = DbType(v.PgType), Value = v.Value ?? DBNull.Value };
            }
            b.Parameters.Add(p);
            s = "$" + b.Parameters.Count;
            if (p.NpgsqlDbType != NpgsqlDbType.Unknown) s += "::" + (name.StartsWith("@@") ? "integer" : Lookup(name).PgType);
            b.Names[name] = s;
            return s;
        }

        static string Base(string pgType) => Regex.Replace(pgType, @"\(.*\)", "");

        static NpgsqlDbType DbType(string t)
        {
            if (t == null) return NpgsqlDbType.Unknown;
            string b = Base(t);
            return b switch
            {
                "integer" => NpgsqlDbType.Integer,
                "bigint" => NpgsqlDbType.Bigint,
                "smallint" => NpgsqlDbType.Smallint,
                "numeric" => NpgsqlDbType.Numeric,
                "double precision" => NpgsqlDbType.Double,
                "real" => NpgsqlDbType.Real,
                "timestamp" => NpgsqlDbType.Timestamp,
                "date" => NpgsqlDbType.Date,
                "boolean" => NpgsqlDbType.Boolean,
                "bytea" => NpgsqlDbType.Bytea,
                "uuid" => NpgsqlDbType.Uuid,
                _ => NpgsqlDbType.Text
            };
        }

        T Pg<T>(string sql, Bound b, Func<NpgsqlCommand, T> run)
        {
            if (cancelled) throw new SqlServerException(3617, "Operation cancelled by user.", 11);
            bool sp = tranCount > 0;
            if (sp) Raw("SAVEPOINT tsql_statement");
            using var cmd = new NpgsqlCommand(sql, conn);
            if (b != null) foreach (var p in b.Parameters) cmd.Parameters.Add(p);
            current = cmd;
            try
            {
                T r = run(cmd);
                if (sp) Raw("RELEASE SAVEPOINT tsql_statement");
                return r;
            }
            catch (PostgresException e)
            {
                if (sp) try { Raw("ROLLBACK TO SAVEPOINT tsql_statement"); } catch { }
                throw Errors.Map(e, sql);
            }
            finally { current = null; }
        }

        ResultSet Query(string sql, Bound b, List<string> names) => Pg(sql, b, cmd =>
        {
            using var r = cmd.ExecuteReader();
            var rows = new List<object[]>();
            while (r.Read())
            {
                var row = new object[r.FieldCount];
                r.GetValues(row);
                for (int i = 0; i < row.Length; i++) row[i] = Value(row[i]);
                rows.Add(row);
            }
            return Results.Describe(r, rows, names);
        });

        static object Value(object o) => o switch
        {
            DBNull => null,
            DateOnly d => d.ToDateTime(TimeOnly.MinValue),
            TimeSpan t => t.ToString(),
            _ => o
        };

        long NonQuery(string sql, Bound b) => Pg(sql, b, cmd => (long)cmd.ExecuteNonQuery());

        object Scalar(string sql, Bound b) => Value(Pg(sql, b, cmd => cmd.ExecuteScalar()));

        static string ConvertTo(string sql, string pgType)
        {
            if (pgType == null) return "tsql_text(" + sql + ")";
            string b = Base(pgType);
            if (b == "timestamp") return "tsql_datetime(" + sql + ")";
            if (b == "date") return "tsql_datetime(" + sql + ")::date";
            if (b is "varchar" or "char" or "text") return "tsql_text(" + sql + ")::" + pgType;
            return "(" + sql + ")::" + pgType;
        }

        object Eval(ScalarExpression e, string pgType)
        {
            var b = new Bound();
            return Scalar("SELECT " + ConvertTo(NewTranslator(b).Expr(e), pgType), b);
        }

        bool Test(BooleanExpression e)
        {
            var b = new Bound();
            return Convert.ToInt32(Scalar("SELECT CASE WHEN " + NewTranslator(b).Bool(e) + " THEN 1 ELSE 0 END", b)) == 1;
        }

        // ---------- statements ----------

        IEnumerable<SqlResult> Run(TSqlStatement st)
        {
            try { return RunCore(st).ToList(); }
            catch (UntranslatableException e)
            {
                Console.Error.WriteLine($"[sqlserver] cannot translate {e.Message} (line {st.StartLine}): {Text(st)}");
                throw new SqlServerException(40000, $"The SQL Server stand-in cannot translate {e.Message} (line {st.StartLine}).");
            }
        }

        static string Text(TSqlFragment f)
        {
            var sb = new StringBuilder();
            for (int i = f.FirstTokenIndex; i <= f.LastTokenIndex && i >= 0; i++) sb.Append(f.ScriptTokenStream[i].Text);
            return sb.ToString();
        }

        IEnumerable<SqlResult> Block(IEnumerable<TSqlStatement> list)
        {
            var results = new List<SqlResult>();
            foreach (var s in list)
            {
                results.AddRange(Run(s));
                if (flow != Flow.None) break;
            }
            return results;
        }

        IEnumerable<SqlResult> RunCore(TSqlStatement st)
        {
            switch (st)
            {
                case SelectStatement s:
                    {
                        var spec = s.QueryExpression as QuerySpecification;
                        if (spec != null && spec.SelectElements.OfType<SelectSetVariable>().Any()) { SelectAssign(s, spec); break; }
                        var b = new Bound();
                        var names = new List<string>();
                        string sql = NewTranslator(b).Select(s, names);
                        ResultSet rs;
                        try { rs = Query(sql, b, names); }
                        catch (SqlServerException e) when (e.Number is 8114 or 245 or 241 or 8134 or 8115 or 512)
                        {
                            var shape = new Bound();
                            var shapeNames = new List<string>();
                            string shapeSql = NewTranslator(shape).Select(s, shapeNames);
                            e.Columns = Pg(shapeSql, shape, cmd =>
                            {
                                using var r = cmd.ExecuteReader(System.Data.CommandBehavior.SchemaOnly);
                                return Results.Describe(r, new List<object[]>(), shapeNames).Columns;
                            });
                            throw;
                        }
                        rowCount = rs.Rows.Count;
                        yield return rs;
                        break;
                    }
                case InsertStatement i:
                    {
                        var b = new Bound();
                        string sql = (i.WithCtesAndXmlNamespaces != null ? throw new UntranslatableException("WITH in INSERT") : "") + NewTranslator(b).Insert(i.InsertSpecification);
                        rowCount = NonQuery(sql, b);
                        yield return new RowCount(rowCount);
                        break;
                    }
                case UpdateStatement u:
                    {
                        var b = new Bound();
                        rowCount = NonQuery(NewTranslator(b).Update(u.UpdateSpecification), b);
                        yield return new RowCount(rowCount);
                        break;
                    }
                case DeleteStatement d:
                    {
                        var b = new Bound();
                        rowCount = NonQuery(NewTranslator(b).Delete(d.DeleteSpecification), b);
                        yield return new RowCount(rowCount);
                        break;
                    }
                case DeclareVariableStatement dv:
                    foreach (var d in dv.Declarations)
                    {
                        string type = Translator.PgType(d.DataType, false);
                        if (!vars.TryGetValue(d.VariableName.Value, out var v)) vars[d.VariableName.Value] = v = new Var { PgType = type };
                        if (d.Value != null) v.Value = Eval(d.Value, type);
                    }
                    break;
                case DeclareTableVariableStatement dt:
                    {
                        string name = dt.Body.VariableName.Value;
                        if (vars.ContainsKey(name)) break;
                        string table = "tsql_tv" + (++tempCounter) + "_" + Regex.Replace(name.TrimStart('@').ToLowerInvariant(), @"\W", "");
                        NonQuery("CREATE TEMP TABLE " + table + " " + NewTranslator(new Bound()).TableDefinition(dt.Body.Definition), null);
                        tempTables.Add(table);
                        vars[name] = new Var { Table = table };
                        break;
                    }
                case SetVariableStatement sv:
                    {
                        if (sv.CursorDefinition != null) throw new UntranslatableException("SET @cursor");
                        var v = Lookup(sv.Variable.Name);
                        ScalarExpression e = sv.Expression;
                        if (sv.AssignmentKind != AssignmentKind.Equals)
                            e = new BinaryExpression { FirstExpression = sv.Variable, SecondExpression = e, BinaryExpressionType = Compound(sv.AssignmentKind) };
                        v.Value = Eval(e, v.PgType);
                        break;
                    }
                case IfStatement ifs:
                    {
                        var then = Test(ifs.Predicate) ? ifs.ThenStatement : ifs.ElseStatement;
                        if (then != null) foreach (var r in Run(then)) yield return r;
                        break;
                    }
                case WhileStatement w:
                    while (Test(w.Predicate))
                    {
                        if (cancelled) throw new SqlServerException(3617, "Operation cancelled by user.", 11);
                        foreach (var r in Run(w.Statement)) yield return r;
                        if (flow == Flow.Break) { flow = Flow.None; break; }
                        if (flow == Flow.Continue) flow = Flow.None;
                        if (flow == Flow.Return) break;
                    }
                    break;
                case BeginEndBlockStatement be:
                    foreach (var r in Block(be.StatementList.Statements)) yield return r;
                    break;
                case BreakStatement: flow = Flow.Break; break;
                case ContinueStatement: flow = Flow.Continue; break;
                case ReturnStatement: flow = Flow.Return; break;
                case DeclareCursorStatement dc:
                    if (dc.CursorDefinition.Options.Any(o => o.OptionKind is CursorOptionKind.Dynamic or CursorOptionKind.Keyset))
                        throw new UntranslatableException("DYNAMIC/KEYSET cursor");
                    cursors[dc.Name.Value] = new Cursor { Select = dc.CursorDefinition.Select };
                    break;
                case OpenCursorStatement oc:
                    {
                        var c = CursorOf(oc.Cursor);
                        if (c.Rows != null) throw new SqlServerException(16905, "The cursor is already open.");
                        var b = new Bound();
                        c.Rows = Query(NewTranslator(b).Select(c.Select, null), b, null).Rows.ToList();
                        c.Position = 0;
                        break;
                    }
                case FetchCursorStatement fc:
                    {
                        var c = CursorOf(fc.Cursor);
                        if (c.Rows == null) throw new SqlServerException(16917, "Cursor is not open.");
                        if (fc.IntoVariables.Count == 0) throw new UntranslatableException("FETCH without INTO");
                        var kind = fc.FetchType?.Orientation ?? FetchOrientation.Next;
                        int pos = kind switch
                        {
                            FetchOrientation.Next or FetchOrientation.None => c.Position,
                            FetchOrientation.First => 0,
                            FetchOrientation.Prior => c.Position - 2,
                            FetchOrientation.Last => c.Rows.Count - 1,
                            _ => throw new UntranslatableException("FETCH " + kind)
                        };
                        if (pos < 0 || pos >= c.Rows.Count) { fetchStatus = -1; c.Position = pos < 0 ? 0 : c.Rows.Count + 1; break; }
                        c.Position = pos + 1;
                        fetchStatus = 0;
                        var row = c.Rows[pos];
                        for (int i = 0; i < fc.IntoVariables.Count && i < row.Length; i++) Assign(Lookup(fc.IntoVariables[i].Name), row[i]);
                        break;
                    }
                case CloseCursorStatement cc: CursorOf(cc.Cursor).Rows = null; break;
                case DeallocateCursorStatement dc: cursors.Remove(dc.Cursor.Name.Value); break;
                case BeginTransactionStatement bt: BeginTransaction(Name(bt.Name) ?? ""); break;
                case CommitTransactionStatement: CommitTransaction(""); break;
                case RollbackTransactionStatement rt: RollbackTransaction(Name(rt.Name) ?? ""); break;
                case SaveTransactionStatement: throw new UntranslatableException("SAVE TRANSACTION");
                case CreateTableStatement ct:
                    NonQuery("CREATE TABLE " + NewTranslator(null).TableName(ct.SchemaObjectName) + " " + NewTranslator(new Bound()).TableDefinition(ct.Definition), null);
                    break;
                case CreateViewStatement cv:
                    NonQuery("CREATE VIEW " + NewTranslator(null).TableName(cv.SchemaObjectName)
                        + (cv.Columns.Count > 0 ? " (" + string.Join(", ", cv.Columns.Select(c => Translator.Id(c.Value))) + ")" : "")
                        + " AS " + NewTranslator(NoVariables()).Select(cv.SelectStatement, null), null);
                    break;
                case AlterViewStatement av:
                    NonQuery("CREATE OR REPLACE VIEW " + NewTranslator(null).TableName(av.SchemaObjectName) + " AS " + NewTranslator(NoVariables()).Select(av.SelectStatement, null), null);
                    break;
                case DropViewStatement dvw:
                    foreach (var o in dvw.Objects) NonQuery("DROP VIEW " + (dvw.IsIfExists ? "IF EXISTS " : "") + NewTranslator(null).TableName(o), null);
                    break;
                case DropTableStatement dtb:
                    foreach (var o in dtb.Objects) NonQuery("DROP TABLE " + (dtb.IsIfExists ? "IF EXISTS " : "") + NewTranslator(null).TableName(o), null);
                    break;
                case DropFunctionStatement df:
                    foreach (var o in df.Objects) NonQuery("DROP FUNCTION " + (df.IsIfExists ? "IF EXISTS " : "") + Translator.Id(o.BaseIdentifier.Value), null);
                    break;
                case CreateIndexStatement ci:
                    NonQuery("CREATE " + (ci.Unique ? "UNIQUE " : "") + "INDEX " + Translator.Id(ci.OnName.BaseIdentifier.Value + "_" + ci.Name.Value)
                        + " ON " + NewTranslator(null).TableName(ci.OnName) + " (" + string.Join(", ", ci.Columns.Select(c => Translator.Id(c.Column.MultiPartIdentifier.Identifiers.Last().Value)
                        + (c.SortOrder == SortOrder.Descending ? " DESC" : ""))) + ")", null);
                    break;
                case CreateFunctionStatement cf:
                    NonQuery(Functions.Create(cf, this), null);
                    break;
                case UseStatement us: Use(us.DatabaseName.Value); break;
                case BackupDatabaseStatement bd:
                    {
                        string db = Name(bd.DatabaseName);
                        string file = Device(bd.Devices);
                        engine.Tool("pg_dump", "-Fc\u0001-f\u0001" + file + "\u0001" + PgEngine.PgName(db));
                        break;
                    }
                case RestoreStatement rs:
                    {
                        if (rs.Kind != RestoreStatementKind.Database) throw new UntranslatableException("RESTORE " + rs.Kind);
                        string db = Name(rs.DatabaseName);
                        string file = Device(rs.Devices);
                        if (!File.Exists(file)) throw new SqlServerException(3201, $"Cannot open backup device '{file}'. Operating system error 2(The system cannot find the file specified.).");
                        bool own = db.Equals(Database, StringComparison.OrdinalIgnoreCase);
                        if (own) { conn.Dispose(); conn = null; }
                        engine.Drop(db);
                        engine.Create(db);
                        engine.Tool("pg_restore", "--no-owner\u0001-d\u0001" + PgEngine.PgName(db) + "\u0001" + file);
                        if (own) conn = engine.Open(db);
                        break;
                    }
                case PredicateSetStatement:
                case SetCommandStatement:
                case SetRowCountStatement:
                case PrintStatement:
                    break;
                default:
                    throw new UntranslatableException(st.GetType().Name.Replace("Statement", " statement"));
            }
        }

        Bound NoVariables() => null;

        static string Name(IdentifierOrValueExpression n) => n?.Value ?? n?.Identifier?.Value;

        string Device(IList<DeviceInfo> devices)
        {
            if (devices.Count != 1 || devices[0].DeviceType != DeviceType.Disk && devices[0].DeviceType != DeviceType.None || devices[0].PhysicalDevice == null)
                throw new UntranslatableException("backup device");
            var e = devices[0].PhysicalDevice;
            if (e is StringLiteral s) return s.Value;
            if (e is VariableReference v) return Convert.ToString(Lookup(v.Name).Value);
            throw new UntranslatableException("backup device expression");
        }

        static BinaryExpressionType Compound(AssignmentKind k) => k switch
        {
            AssignmentKind.AddEquals => BinaryExpressionType.Add,
            AssignmentKind.SubtractEquals => BinaryExpressionType.Subtract,
            AssignmentKind.MultiplyEquals => BinaryExpressionType.Multiply,
            AssignmentKind.DivideEquals => BinaryExpressionType.Divide,
            AssignmentKind.ModEquals => BinaryExpressionType.Modulo,
            _ => throw new UntranslatableException("assignment " + k)
        };

        Cursor CursorOf(CursorId id)
        {
            string name = id.Name.Value ?? id.Name.Identifier?.Value;
            return cursors.TryGetValue(name, out var c) ? c : throw new SqlServerException(16916, $"A cursor with the name '{name}' does not exist.");
        }

        void Assign(Var v, object value)
        {
            if (value == null || v.PgType == null) { v.Value = value; return; }
            try
            {
                v.Value = Base(v.PgType) switch
                {
                    "integer" => Convert.ToInt32(value),
                    "bigint" => Convert.ToInt64(value),
                    "smallint" => Convert.ToInt16(value),
                    "numeric" => value is string ? Eval(new StringLiteral { Value = (string)value }, v.PgType) : Convert.ToDecimal(value),
                    "double precision" => Convert.ToDouble(value),
                    "timestamp" or "date" => value is DateTime ? value : Eval(new StringLiteral { Value = Convert.ToString(value) }, v.PgType),
                    "varchar" or "char" or "text" => value is string ? value : Eval(Literal(value), v.PgType),
                    _ => value
                };
            }
            catch (Exception e) when (e is FormatException or InvalidCastException or OverflowException)
            {
                throw new SqlServerException(245, $"Conversion failed when converting the value '{value}' to data type {v.PgType}.");
            }
        }

        static ScalarExpression Literal(object o) => o switch
        {
            DateTime d => new StringLiteral { Value = d.ToString("dd/MM/yyyy HH:mm:ss.fff") },
            IFormattable f => new NumericLiteral { Value = f.ToString(null, System.Globalization.CultureInfo.InvariantCulture) },
            _ => new StringLiteral { Value = Convert.ToString(o) }
        };

        void SelectAssign(SelectStatement s, QuerySpecification spec)
        {
            var targets = new List<Var>();
            var b = new Bound();
            var t = NewTranslator(b);
            var items = new List<string>();
            foreach (var el in spec.SelectElements)
            {
                if (el is not SelectSetVariable sv) throw new SqlServerException(141, "A SELECT statement that assigns a value to a variable must not be combined with data-retrieval operations.");
                var v = Lookup(sv.Variable.Name);
                ScalarExpression e = sv.Expression;
                if (sv.AssignmentKind != AssignmentKind.Equals)
                    e = new BinaryExpression { FirstExpression = sv.Variable, SecondExpression = e, BinaryExpressionType = Compound(sv.AssignmentKind) };
                items.Add(ConvertTo(t.Expr(e), v.PgType));
                targets.Add(v);
            }
            var copy = new QuerySpecification { FromClause = spec.FromClause, WhereClause = spec.WhereClause, GroupByClause = spec.GroupByClause, HavingClause = spec.HavingClause, UniqueRowFilter = spec.UniqueRowFilter, TopRowFilter = spec.TopRowFilter, OrderByClause = spec.OrderByClause };
            copy.SelectElements.Add(new SelectScalarExpression { Expression = new NullLiteral() });
            string sql = t.Query(copy, null);
            sql = "SELECT " + string.Join(", ", items) + sql.Substring("SELECT NULL".Length + (spec.UniqueRowFilter == UniqueRowFilter.Distinct ? " DISTINCT".Length : 0));
            if (spec.UniqueRowFilter == UniqueRowFilter.Distinct) sql = "SELECT DISTINCT" + sql.Substring("SELECT".Length);
            var rs = Query(sql, b, null);
            rowCount = rs.Rows.Count;
            if (rs.Rows.Count == 0) return;
            var last = rs.Rows[rs.Rows.Count - 1];
            for (int i = 0; i < targets.Count; i++) targets[i].Value = last[i];
        }

        /// <summary>Column types of a query (for table-valued functions).</summary>
        internal IReadOnlyList<ResultColumn> Describe(string sql) => Query(sql + " LIMIT 0", null, null).Columns;
    }
}
