// Part of the SQL Server stand-in: translates T-SQL (ScriptDom trees) into PostgreSQL SQL that keeps
// T-SQL's meaning through the objects of Support.cs.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn
{
    /// <summary>A construct the stand-in cannot translate (reported with its name, never ignored).</summary>
    sealed class UntranslatableException : Exception
    {
        public UntranslatableException(string construct) : base(construct) { }
    }

    sealed class Translator
    {
        /// <summary>Text for a variable (@v or @@X): a PostgreSQL parameter or PL/pgSQL variable.</summary>
        public Func<string, string> Variable;
        /// <summary>PostgreSQL table name of a table variable.</summary>
        public Func<string, string> TableVariable;
        /// <summary>PostgreSQL type of a table's column (data_type; null when there is none).</summary>
        public Func<string, string, string> ColumnTypeOf;
        /// <summary>PostgreSQL types (pg_type names) of the columns of a translated query; null when it cannot be described alone.</summary>
        public Func<string, IReadOnlyList<string>> QueryTypes;
        /// <summary>The primary-key columns of a table, in key order (empty when it has none).</summary>
        public Func<string, IReadOnlyList<string>> PrimaryKeyOf;

        public static string Id(string name) => "\"" + name.ToLowerInvariant().Replace("\"", "\"\"") + "\"";
        public static string Lit(string s) => "'" + s.Replace("'", "''") + "'";
        static Exception No(string what) => new UntranslatableException(what);

        // ---------- queries ----------

        /// <summary>A SELECT statement; names receives the SQL Server column names (null for '*').</summary>
        public string Select(SelectStatement s, List<string> names)
        {
            if (s.Into != null) throw No("SELECT ... INTO");
            var sb = new StringBuilder();
            if (s.WithCtesAndXmlNamespaces != null) sb.Append(Ctes(s.WithCtesAndXmlNamespaces));
            sb.Append(Query(s.QueryExpression, names, true));
            return sb.ToString();
        }

        /// <summary>
        /// SQL Server reads one table without ORDER BY in the order of its clustered primary key, and the
        /// program's record lists rely on it (after a save they move to the last row, the one just added);
        /// PostgreSQL reads in storage order, which deletes and updates change. So a plain SELECT of one
        /// table (no grouping, DISTINCT or aggregate) is ordered by the table's primary key.
        /// </summary>
        string ClusteredOrder(QuerySpecification q)
        {
            if (PrimaryKeyOf == null || q.GroupByClause != null || q.UniqueRowFilter == UniqueRowFilter.Distinct
                || q.FromClause == null || q.FromClause.TableReferences.Count != 1 || q.FromClause.TableReferences[0] is not NamedTableReference n
                || n.SchemaObject.SchemaIdentifier != null || n.SchemaObject.BaseIdentifier.Value.StartsWith("#")) return "";
            var aggregates = new AggregateFinder();
            foreach (var e in q.SelectElements) e.Accept(aggregates);
            if (aggregates.Found) return "";
            var key = PrimaryKeyOf(n.SchemaObject.BaseIdentifier.Value);
            if (key == null || key.Count == 0) return "";
            string table = n.Alias != null ? Id(n.Alias.Value) : Id(n.SchemaObject.BaseIdentifier.Value);
            return " ORDER BY " + string.Join(", ", key.Select(c => table + "." + Id(c)));
        }

        sealed class AggregateFinder : TSqlFragmentVisitor
        {
            public bool Found;
            public override void ExplicitVisit(ScalarSubquery node) { }
            public override void Visit(FunctionCall node) =>
                Found |= node.FunctionName.Value.ToUpperInvariant() is "SUM" or "MAX" or "MIN" or "AVG" or "COUNT" or "COUNT_BIG";
        }

        string Ctes(WithCtesAndXmlNamespaces w)
        {
            if (w.XmlNamespaces != null) throw No("WITH XMLNAMESPACES");
            return "WITH " + string.Join(", ", w.CommonTableExpressions.Select(c =>
                Id(c.ExpressionName.Value) + (c.Columns.Count > 0 ? " (" + string.Join(", ", c.Columns.Select(i => Id(i.Value))) + ")" : "")
                + " AS (" + Query(c.QueryExpression, null) + ")")) + " ";
        }

        /// <summary>A query; clustered (a whole SELECT statement) orders a plain SELECT of one table as SQL Server reads it.</summary>
        public string Query(QueryExpression q, List<string> names, bool clustered = false)
        {
            string body;
            TopRowFilter top = null;
            switch (q)
            {
                case QuerySpecification spec:
                    body = Spec(spec, names);
                    if (clustered && q.OrderByClause == null) body += ClusteredOrder(spec);
                    top = spec.TopRowFilter;
                    break;
                case BinaryQueryExpression b:
                    ConvertUnionColumns(b);
                    string op = b.BinaryQueryExpressionType switch
                    {
                        BinaryQueryExpressionType.Union => "UNION",
                        BinaryQueryExpressionType.Except => "EXCEPT",
                        _ => "INTERSECT"
                    };
                    body = Wrap(b.FirstQueryExpression, names) + " " + op + (b.All ? " ALL " : " ") + Wrap(b.SecondQueryExpression, null);
                    break;
                case QueryParenthesisExpression p:
                    body = "(" + Query(p.QueryExpression, names) + ")";
                    break;
                default: throw No(q.GetType().Name);
            }
            if (q.ForClause != null) throw No("FOR clause");
            if (q.OrderByClause != null) body += " " + OrderBy(q.OrderByClause);
            if (q.OffsetClause != null) body += " OFFSET " + Expr(q.OffsetClause.OffsetExpression) + " ROWS FETCH NEXT " + Expr(q.OffsetClause.FetchExpression) + " ROWS ONLY";
            if (top != null)
            {
                if (top.Percent || top.WithTies) throw No("TOP PERCENT/WITH TIES");
                body += " LIMIT " + Expr(top.Expression);
            }
            return body;
        }

        /// <summary>
        /// The branches of a UNION (EXCEPT, INTERSECT) are converted to one type per column, as SQL Server
        /// does by its data-type precedence: datetime over numbers, numbers over text. PostgreSQL refuses
        /// to mix categories, so each branch's column types are asked of PostgreSQL and a column of
        /// lower precedence is converted explicitly (a value that does not convert fails as in T-SQL).
        /// </summary>
        readonly Dictionary<ScalarExpression, string> unionConversions = new Dictionary<ScalarExpression, string>();
        readonly HashSet<BinaryQueryExpression> unionTyped = new HashSet<BinaryQueryExpression>();

        void ConvertUnionColumns(BinaryQueryExpression b)
        {
            if (QueryTypes == null || unionTyped.Contains(b)) return;
            var specs = new List<QuerySpecification>();
            void Collect(QueryExpression q)
            {
                if (q is BinaryQueryExpression x) { unionTyped.Add(x); Collect(x.FirstQueryExpression); Collect(x.SecondQueryExpression); }
                else if (q is QueryParenthesisExpression p) Collect(p.QueryExpression);
                else if (q is QuerySpecification s) specs.Add(s);
            }
            Collect(b);
            if (specs.Any(s => s.SelectElements.Any(e => e is not SelectScalarExpression))) return;
            var types = new List<IReadOnlyList<string>>();
            foreach (var s in specs)
            {
                var t = QueryTypes(Spec(s, null));
                if (t == null || t.Count != s.SelectElements.Count) return;
                types.Add(t);
            }
            for (int i = 0; i < specs.Min(s => s.SelectElements.Count); i++)
            {
                string target = types.Select(t => t[i]).OrderByDescending(Precedence).First();
                for (int k = 0; k < specs.Count; k++)
                {
                    string conversion = Conversion(types[k][i], target);
                    if (conversion != null) unionConversions[((SelectScalarExpression)specs[k].SelectElements[i]).Expression] = conversion;
                }
            }
        }

        /// <summary>SQL Server's data-type precedence of a PostgreSQL type: datetime, float, real, decimal, bigint, int, smallint, bit, text.</summary>
        static int Precedence(string pgType) => pgType switch
        {
            "timestamp" or "date" => 9,
            "float8" => 8,
            "float4" => 7,
            "numeric" => 6,
            "int8" => 5,
            "int4" => 4,
            "int2" => 3,
            "bool" => 2,
            "text" or "varchar" or "bpchar" => 1,
            _ => 0
        };

        /// <summary>The function that converts a value of one type to another of higher precedence (null: none needed).</summary>
        static string Conversion(string from, string to)
        {
            int f = Precedence(from), t = Precedence(to);
            if (t == 9) return f == 1 || f >= 3 && f < 9 ? "tsql_datetime" : null;
            if (t >= 3) return f == 1 ? "tsql_text_" + to : f == 2 ? "tsql_bool_int" : null;
            return null;
        }

        string Wrap(QueryExpression q, List<string> names)
        {
            string s = Query(q, names);
            return q.OrderByClause != null || (q is QuerySpecification qs && qs.TopRowFilter != null) ? "(" + s + ")" : s;
        }

        public string OrderBy(OrderByClause o) =>
            "ORDER BY " + string.Join(", ", o.OrderByElements.Select(e =>
                Expr(e.Expression) + (e.SortOrder == SortOrder.Descending ? " DESC NULLS LAST" : " NULLS FIRST")));

        string Spec(QuerySpecification q, List<string> names)
        {
            var sb = new StringBuilder("SELECT ");
            if (q.UniqueRowFilter == UniqueRowFilter.Distinct) sb.Append("DISTINCT ");
            var items = new List<string>();
            foreach (var el in q.SelectElements)
            {
                switch (el)
                {
                    case SelectStarExpression star:
                        items.Add(star.Qualifier != null ? Id(star.Qualifier.Identifiers.Last().Value) + ".*" : "*");
                        names?.Add(null);
                        break;
                    case SelectScalarExpression sc:
                        string e = unionConversions.TryGetValue(sc.Expression, out var conversion) ? conversion + "(" + Expr(sc.Expression) + ")" : Expr(sc.Expression);
                        var bare = sc.Expression; // a column in parentheses keeps its name: DISTINCT(C.CODASIENTO)
                        while (bare is ParenthesisExpression pe) bare = pe.Expression;
                        if (sc.ColumnName != null)
                        {
                            items.Add(e + " AS " + Id(sc.ColumnName.Value));
                            names?.Add(sc.ColumnName.Value);
                        }
                        else if (bare is ColumnReferenceExpression cr && cr.MultiPartIdentifier != null)
                        {
                            items.Add(e);
                            names?.Add(cr.MultiPartIdentifier.Identifiers.Last().Value);
                        }
                        else
                        {
                            items.Add(e);
                            names?.Add("");
                        }
                        break;
                    default: throw No("variable assignment mixed into a query");
                }
            }
            sb.Append(string.Join(", ", items));
            if (q.FromClause != null) sb.Append(" FROM ").Append(string.Join(", ", q.FromClause.TableReferences.Select(Table)));
            if (q.WhereClause != null) sb.Append(" WHERE ").Append(Where(q.WhereClause));
            if (q.GroupByClause != null)
            {
                if (q.GroupByClause.GroupByOption != GroupByOption.None || q.GroupByClause.All) throw No("GROUP BY option");
                sb.Append(" GROUP BY ").Append(string.Join(", ", q.GroupByClause.GroupingSpecifications.Select(g =>
                    g is ExpressionGroupingSpecification eg ? Expr(eg.Expression) : throw No(g.GetType().Name))));
            }
            if (q.HavingClause != null) sb.Append(" HAVING ").Append(Bool(q.HavingClause.SearchCondition));
            return sb.ToString();
        }

        public string Where(WhereClause w)
        {
            if (w.Cursor != null) throw No("WHERE CURRENT OF");
            return Bool(w.SearchCondition);
        }

        public string Table(TableReference t)
        {
            switch (t)
            {
                case NamedTableReference n:
                    return TableName(n.SchemaObject) + Alias(n.Alias);
                case VariableTableReference v:
                    return TableVariable(v.Variable.Name) + (v.Alias != null ? Alias(v.Alias) : " AS " + Id(v.Variable.Name.TrimStart('@')));
                case QualifiedJoin j:
                    string jt = j.QualifiedJoinType switch
                    {
                        QualifiedJoinType.Inner => "INNER JOIN",
                        QualifiedJoinType.LeftOuter => "LEFT JOIN",
                        QualifiedJoinType.RightOuter => "RIGHT JOIN",
                        _ => "FULL JOIN"
                    };
                    return Table(j.FirstTableReference) + " " + jt + " " + Table(j.SecondTableReference) + " ON " + Bool(j.SearchCondition);
                case UnqualifiedJoin u:
                    if (u.UnqualifiedJoinType != UnqualifiedJoinType.CrossJoin) throw No("APPLY");
                    return Table(u.FirstTableReference) + " CROSS JOIN " + Table(u.SecondTableReference);
                case JoinParenthesisTableReference p:
                    return "(" + Table(p.Join) + ")";
                case QueryDerivedTable d:
                    return "(" + Query(d.QueryExpression, null) + ")" + Alias(d.Alias)
                        + (d.Columns.Count > 0 ? " (" + string.Join(", ", d.Columns.Select(c => Id(c.Value))) + ")" : "");
                case SchemaObjectFunctionTableReference f:
                    return Id(f.SchemaObject.BaseIdentifier.Value) + "(" + string.Join(", ", f.Parameters.Select(Expr)) + ")"
                        + (f.Alias != null ? Alias(f.Alias) : " AS " + Id(f.SchemaObject.BaseIdentifier.Value));
                default: throw No(t.GetType().Name);
            }
        }

        static string Alias(Identifier a) => a == null ? "" : " AS " + Id(a.Value);

        public string TableName(SchemaObjectName n)
        {
            if (n.SchemaIdentifier != null && n.SchemaIdentifier.Value.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase))
            {
                string v = n.BaseIdentifier.Value.ToUpperInvariant();
                if (v == "VIEWS" || v == "TABLES" || v == "COLUMNS") return "tsql_information_schema_" + v.ToLowerInvariant();
                throw No("INFORMATION_SCHEMA." + n.BaseIdentifier.Value);
            }
            if (n.BaseIdentifier.Value.StartsWith("#")) throw No("temporary table " + n.BaseIdentifier.Value);
            return Id(n.BaseIdentifier.Value);
        }

        // ---------- expressions ----------

        public string Expr(ScalarExpression e)
        {
            switch (e)
            {
                case null: return "NULL";
                case IntegerLiteral i: return i.Value;
                case NumericLiteral n: return n.Value;
                case RealLiteral r: return "(" + r.Value + ")::double precision";
                case MoneyLiteral m: return m.Value.TrimStart('$');
                // A time the es-PY culture wrote ("1:38:59 a. m.") is read as AM/PM, as tsql_datetime reads it.
                case StringLiteral s: return Lit(Regex.Replace(s.Value, @"^(\d{1,2}/\d{1,2}/\d{4} \d{1,2}:\d{2}(?::\d{2})?) ?([ap])\. ?m\.$", t => t.Groups[1].Value + " " + t.Groups[2].Value.ToUpperInvariant() + "M"));
                case NullLiteral: return "NULL";
                case DefaultLiteral: return "DEFAULT";
                case BinaryLiteral b: return "'\\x" + b.Value.Substring(2) + "'::bytea";
                case VariableReference v: return Variable(v.Name);
                case GlobalVariableExpression g:
                    return g.Name.ToUpperInvariant() switch
                    {
                        "@@IDENTITY" => "lastval()::numeric",
                        _ => Variable(g.Name)
                    };
                case ColumnReferenceExpression c:
                    if (c.ColumnType == ColumnType.Wildcard) return "*";
                    if (c.ColumnType != ColumnType.Regular) throw No("column " + c.ColumnType);
                    var ids = c.MultiPartIdentifier.Identifiers;
                    return string.Join(".", ids.Skip(Math.Max(0, ids.Count - 2)).Select(x => Id(x.Value)));
                case ParenthesisExpression p: return "(" + Expr(p.Expression) + ")";
                case UnaryExpression u:
                    return (u.UnaryExpressionType switch
                    {
                        UnaryExpressionType.Negative => "-",
                        UnaryExpressionType.Positive => "+",
                        _ => "~"
                    }) + "(" + Expr(u.Expression) + ")";
                case BinaryExpression b:
                    string op = b.BinaryExpressionType switch
                    {
                        BinaryExpressionType.Add => "+",
                        BinaryExpressionType.Subtract => "-",
                        BinaryExpressionType.Multiply => "*",
                        BinaryExpressionType.Divide => "/",
                        BinaryExpressionType.Modulo => "%",
                        BinaryExpressionType.BitwiseAnd => "&",
                        BinaryExpressionType.BitwiseOr => "|",
                        BinaryExpressionType.BitwiseXor => "#",
                        _ => throw No("operator " + b.BinaryExpressionType)
                    };
                    return "(" + Expr(b.FirstExpression) + " " + op + " " + Expr(b.SecondExpression) + ")";
                case ScalarSubquery sq: return "(" + Query(sq.QueryExpression, null) + ")";
                case CastCall cc: return Cast(Expr(cc.Parameter), cc.DataType);
                case TryCastCall: throw No("TRY_CAST");
                case ConvertCall cv: return Convert(cv);
                case LeftFunctionCall l: return "left(tsql_text(" + Expr(l.Parameters[0]) + "), " + Expr(l.Parameters[1]) + ")";
                case RightFunctionCall r: return "right(tsql_text(" + Expr(r.Parameters[0]) + "), " + Expr(r.Parameters[1]) + ")";
                case FunctionCall f: return Function(f);
                case SearchedCaseExpression sc:
                {
                    var then = CaseResults(sc.WhenClauses.Select(w => w.ThenExpression).Append(sc.ElseExpression));
                    return "CASE" + string.Concat(sc.WhenClauses.Select(w => " WHEN " + Bool(w.WhenExpression) + " THEN " + then(w.ThenExpression)))
                        + (sc.ElseExpression != null ? " ELSE " + then(sc.ElseExpression) : "") + " END";
                }
                case SimpleCaseExpression ce:
                {
                    var then = CaseResults(ce.WhenClauses.Select(w => w.ThenExpression).Append(ce.ElseExpression));
                    return "CASE " + Expr(ce.InputExpression) + string.Concat(ce.WhenClauses.Select(w => " WHEN " + Expr(w.WhenExpression) + " THEN " + then(w.ThenExpression)))
                        + (ce.ElseExpression != null ? " ELSE " + then(ce.ElseExpression) : "") + " END";
                }
                case CoalesceExpression co: return "COALESCE(" + string.Join(", ", co.Expressions.Select(Expr)) + ")";
                case NullIfExpression ni: return "NULLIF(" + Expr(ni.FirstExpression) + ", " + Expr(ni.SecondExpression) + ")";
                case IIfCall ii: return "CASE WHEN " + Bool(ii.Predicate) + " THEN " + Expr(ii.ThenExpression) + " ELSE " + Expr(ii.ElseExpression) + " END";
                case ParameterlessCall pc:
                    return pc.ParameterlessCallType switch
                    {
                        ParameterlessCallType.CurrentTimestamp => "localtimestamp(3)",
                        ParameterlessCallType.CurrentUser or ParameterlessCallType.User or ParameterlessCallType.SessionUser or ParameterlessCallType.SystemUser => "current_user::text",
                        _ => throw No(pc.ParameterlessCallType.ToString())
                    };
                default: throw No(e.GetType().Name);
            }
        }

        string Convert(ConvertCall cv)
        {
            string x = Expr(cv.Parameter);
            string name = TypeName(cv.DataType);
            if (cv.Style != null && IsString(name))
            {
                string len = Length(cv.DataType, 30);
                return "tsql_convert(" + x + ", " + Expr(cv.Style) + ")" + (len == null ? "" : "::" + (name.Contains("CHAR") && !name.Contains("VAR") ? "char" : "varchar") + "(" + len + ")");
            }
            return Cast(x, cv.DataType);
        }

        /// <summary>
        /// A CASE has the type of highest precedence among its results: where one result is plainly
        /// text and another plainly a number, the text ones are read as numbers.
        /// </summary>
        Func<ScalarExpression, string> CaseResults(IEnumerable<ScalarExpression> results)
        {
            var kinds = results.Where(r => r != null).Select(Kind).ToList();
            bool mixed = kinds.Contains(1) && kinds.Contains(2);
            return r => mixed && Kind(r) == 1 ? "tsql_text_numeric(" + Expr(r) + ")" : Expr(r);
        }

        /// <summary>1 text, 2 number, 0 not plain from the syntax.</summary>
        static int Kind(ScalarExpression e) => e switch
        {
            StringLiteral => 1,
            IntegerLiteral or NumericLiteral => 2,
            ParenthesisExpression p => Kind(p.Expression),
            ScalarSubquery { QueryExpression: QuerySpecification { SelectElements: [SelectScalarExpression s] } } => Kind(s.Expression),
            BinaryExpression b => b.BinaryExpressionType == BinaryExpressionType.Add ? 0 : 2,
            CaseExpression c => CaseKind(c is SearchedCaseExpression sc ? sc.WhenClauses.Select(w => w.ThenExpression) : ((SimpleCaseExpression)c).WhenClauses.Select(w => w.ThenExpression), c.ElseExpression),
            FunctionCall f => f.FunctionName.Value.ToUpperInvariant() switch
            {
                "LTRIM" or "RTRIM" or "STR" or "SUBSTRING" or "REPLACE" or "REPLICATE" or "UPPER" or "LOWER" => 1,
                "SUM" or "COUNT" or "ROUND" or "ABS" => 2,
                "ISNULL" => Kind(f.Parameters[0]),
                _ => 0
            },
            _ => 0
        };

        static int CaseKind(IEnumerable<ScalarExpression> then, ScalarExpression other)
        {
            var kinds = then.Append(other).Where(r => r != null).Select(Kind).ToList();
            return kinds.Contains(2) ? 2 : kinds.All(k => k == 1) ? 1 : 0;
        }

        static string TypeName(DataTypeReference t) => t.Name.BaseIdentifier.Value.ToUpperInvariant();
        static bool IsString(string n) => n is "VARCHAR" or "NVARCHAR" or "CHAR" or "NCHAR" or "TEXT" or "NTEXT" or "SYSNAME" or "CHARACTER";

        /// <summary>Declared length, "max" → null, absent → dflt.</summary>
        static string Length(DataTypeReference t, int dflt)
        {
            var ps = (t as ParameterizedDataTypeReference)?.Parameters;
            if (ps == null || ps.Count == 0) return dflt.ToString();
            if (ps[0] is MaxLiteral) return null;
            return ps[0].Value;
        }

        public string Cast(string x, DataTypeReference t)
        {
            string n = TypeName(t);
            if (n is "DATETIME" or "SMALLDATETIME" or "DATETIME2") return "tsql_datetime(" + x + ")";
            if (n == "DATE") return "tsql_datetime(" + x + ")::date";
            if (IsString(n))
            {
                string len = Length(t, 30);
                if (len == null || n is "TEXT" or "NTEXT") return "tsql_text(" + x + ")";
                return "tsql_text(" + x + ")::" + (n is "CHAR" or "NCHAR" or "CHARACTER" ? "char" : "varchar") + "(" + len + ")";
            }
            return "(" + x + ")::" + PgType(t, false);
        }

        /// <summary>PostgreSQL type for a T-SQL type; text columns get the case-insensitive collation.</summary>
        public static string PgType(DataTypeReference t, bool column)
        {
            string n = TypeName(t);
            var ps = (t as ParameterizedDataTypeReference)?.Parameters;
            string ci = column ? " COLLATE tsql_ci" : "";
            switch (n)
            {
                case "INT": case "INTEGER": return "integer";
                case "BIGINT": return "bigint";
                case "SMALLINT": case "TINYINT": return "smallint";
                case "BIT": return "boolean";
                case "NUMERIC": case "DECIMAL": case "DEC":
                    if (ps == null || ps.Count == 0) return "numeric(18,0)";
                    return "numeric(" + ps[0].Value + (ps.Count > 1 ? "," + ps[1].Value : ",0") + ")";
                case "MONEY": return "numeric(19,4)";
                case "SMALLMONEY": return "numeric(10,4)";
                case "FLOAT": return "double precision";
                case "REAL": return "real";
                case "DATETIME": case "SMALLDATETIME": case "DATETIME2": return "timestamp(3)";
                case "DATE": return "date";
                case "TIME": return "time";
                case "VARCHAR": case "NVARCHAR": case "SYSNAME":
                    { string l = Length(t, 1); return (l == null ? "text" : "varchar(" + l + ")") + ci; }
                case "CHAR": case "NCHAR": case "CHARACTER":
                    { string l = Length(t, 1); return (l == null ? "text" : "char(" + l + ")") + ci; }
                case "TEXT": case "NTEXT": return "text" + ci;
                case "VARBINARY": case "BINARY": case "IMAGE": return "bytea";
                case "UNIQUEIDENTIFIER": return "uuid";
                default: throw No("data type " + n);
            }
        }

        static string DatePart(ScalarExpression e)
        {
            string p = e is ColumnReferenceExpression c ? c.MultiPartIdentifier.Identifiers.Last().Value : (e as StringLiteral)?.Value;
            return (p ?? "").ToLowerInvariant() switch
            {
                "year" or "yy" or "yyyy" => "year",
                "quarter" or "qq" or "q" => "quarter",
                "month" or "mm" or "m" => "month",
                "dayofyear" or "dy" or "y" => "doy",
                "day" or "dd" or "d" => "day",
                "week" or "wk" or "ww" => "week",
                "weekday" or "dw" => "dow",
                "hour" or "hh" => "hour",
                "minute" or "mi" or "n" => "minute",
                "second" or "ss" or "s" => "second",
                "millisecond" or "ms" => "milliseconds",
                _ => throw No("date part " + p)
            };
        }

        string Function(FunctionCall f)
        {
            var a = f.Parameters.Select(Expr).ToList();
            string name = f.FunctionName.Value.ToUpperInvariant();
            if (f.CallTarget != null)
            {
                if (f.CallTarget is MultiPartIdentifierCallTarget) return Id(f.FunctionName.Value) + "(" + string.Join(", ", a) + ")";
                throw No("method call " + f.FunctionName.Value);
            }
            if (f.OverClause != null) throw No("OVER clause");
            string T(int i) => "tsql_text(" + a[i] + ")";
            switch (name)
            {
                case "SUM": case "MAX": case "MIN": case "AVG": case "COUNT": case "COUNT_BIG":
                    {
                        string fn = name == "COUNT_BIG" ? "count" : name.ToLowerInvariant();
                        string dist = f.UniqueRowFilter == UniqueRowFilter.Distinct ? "DISTINCT " : "";
                        string r = fn + "(" + dist + string.Join(", ", a) + ")";
                        return name == "COUNT" ? r + "::integer" : r;
                    }
                case "RTRIM": return "rtrim(" + T(0) + ")";
                case "LTRIM": return "ltrim(" + T(0) + ")";
                case "TRIM": return "btrim(" + T(0) + ")";
                case "LEN": return "length(rtrim(" + T(0) + "))";
                case "DATALENGTH": return "octet_length(" + T(0) + ")";
                case "SUBSTRING": return "substr(" + T(0) + ", " + a[1] + ", " + a[2] + ")";
                case "REPLICATE": return "repeat(" + T(0) + ", " + a[1] + ")";
                case "SPACE": return "repeat(' ', " + a[0] + ")";
                case "REPLACE": return "replace(" + T(0) + " COLLATE \"C\", " + T(1) + ", " + T(2) + ")";
                case "UPPER": return "upper(" + T(0) + ")";
                case "LOWER": return "lower(" + T(0) + ")";
                case "REVERSE": return "reverse(" + T(0) + ")";
                case "CHARINDEX":
                    if (a.Count > 2) throw No("CHARINDEX with a start");
                    return "strpos(lower(" + T(1) + ") COLLATE \"C\", lower(" + T(0) + "))";
                case "CHAR": case "NCHAR": return "chr(" + a[0] + ")";
                case "ASCII": case "UNICODE": return "ascii(" + T(0) + ")";
                case "ISNULL": return "tsql_isnull(" + a[0] + ", " + a[1] + ")";
                case "ISNUMERIC": return "tsql_isnumeric(" + a[0] + ")";
                case "STR": return "tsql_str((" + a[0] + ")::numeric" + string.Concat(a.Skip(1).Select(x => ", " + x)) + ")";
                case "YEAR": case "MONTH": case "DAY":
                    return "extract(" + name.ToLowerInvariant() + " FROM tsql_datetime(" + a[0] + "))::integer";
                case "DATEPART":
                    {
                        string p = DatePart(f.Parameters[0]);
                        string x = "extract(" + p + " FROM tsql_datetime(" + a[1] + "))";
                        return p == "dow" ? "(" + x + " + 1)::integer" : x + "::integer";
                    }
                case "DATEADD":
                    {
                        string p = DatePart(f.Parameters[0]);
                        if (p is "dow" or "doy") p = "day";
                        return "(tsql_datetime(" + a[2] + ") + (" + a[1] + ") * interval '1 " + p + "')::timestamp(3)";
                    }
                case "DATEDIFF":
                    return "tsql_datediff('" + DatePart(f.Parameters[0]) + "', tsql_datetime(" + a[1] + "), tsql_datetime(" + a[2] + "))";
                case "GETDATE": case "SYSDATETIME": case "CURRENT_TIMESTAMP": return "localtimestamp(3)";
                case "ROUND":
                    return (a.Count > 2 ? "CASE WHEN (" + a[2] + ") <> 0 THEN trunc((" + a[0] + ")::numeric, " + a[1] + ") ELSE round((" + a[0] + ")::numeric, " + a[1] + ") END"
                        : "round((" + a[0] + ")::numeric, " + a[1] + ")");
                case "ABS": case "CEILING": case "FLOOR": case "SIGN": case "SQRT": case "POWER": case "EXP": case "LOG":
                    return name.ToLowerInvariant() + "(" + string.Join(", ", a) + ")";
                case "SCOPE_IDENTITY": return "lastval()::numeric";
                case "NEWID": return "gen_random_uuid()";
                case "DB_NAME": return "current_database()::text";
                case "COALESCE": return "COALESCE(" + string.Join(", ", a) + ")";
                default: throw No("function " + f.FunctionName.Value);
            }
        }

        // ---------- predicates ----------

        public string Bool(BooleanExpression b)
        {
            switch (b)
            {
                case BooleanComparisonExpression c:
                    string op = c.ComparisonType switch
                    {
                        BooleanComparisonType.Equals => "=",
                        BooleanComparisonType.NotEqualToBrackets or BooleanComparisonType.NotEqualToExclamation => "<>",
                        BooleanComparisonType.GreaterThan => ">",
                        BooleanComparisonType.LessThan => "<",
                        BooleanComparisonType.GreaterThanOrEqualTo or BooleanComparisonType.NotLessThan => ">=",
                        BooleanComparisonType.LessThanOrEqualTo or BooleanComparisonType.NotGreaterThan => "<=",
                        _ => throw No("comparison " + c.ComparisonType)
                    };
                    return "(" + Side(c.FirstExpression) + " " + op + " " + Side(c.SecondExpression) + ")";
                case BooleanBinaryExpression bb:
                    return "(" + Bool(bb.FirstExpression) + (bb.BinaryExpressionType == BooleanBinaryExpressionType.And ? " AND " : " OR ") + Bool(bb.SecondExpression) + ")";
                case BooleanNotExpression n: return "(NOT " + Bool(n.Expression) + ")";
                case BooleanParenthesisExpression p: return "(" + Bool(p.Expression) + ")";
                case BooleanIsNullExpression i: return "(" + Expr(i.Expression) + (i.IsNot ? " IS NOT NULL)" : " IS NULL)");
                case InPredicate ip:
                    return "(" + Expr(ip.Expression) + (ip.NotDefined ? " NOT IN (" : " IN (")
                        + (ip.Subquery != null ? Query(ip.Subquery.QueryExpression, null) : string.Join(", ", ip.Values.Select(Expr))) + "))";
                case LikePredicate lp:
                    return "(tsql_text(" + Expr(lp.FirstExpression) + ") COLLATE \"default\"" + (lp.NotDefined ? " NOT ILIKE " : " ILIKE ")
                        + "tsql_text(" + Expr(lp.SecondExpression) + ")" + (lp.EscapeExpression != null ? " ESCAPE " + Expr(lp.EscapeExpression) : "") + ")";
                case BooleanTernaryExpression t:
                    return "(" + Expr(t.FirstExpression) + (t.TernaryExpressionType == BooleanTernaryExpressionType.NotBetween ? " NOT BETWEEN " : " BETWEEN ")
                        + Expr(t.SecondExpression) + " AND " + Expr(t.ThirdExpression) + ")";
                case ExistsPredicate ep: return "EXISTS (" + Query(ep.Subquery.QueryExpression, null) + ")";
                case SubqueryComparisonPredicate sp:
                    {
                        string o = sp.ComparisonType switch
                        {
                            BooleanComparisonType.Equals => "=",
                            BooleanComparisonType.NotEqualToBrackets or BooleanComparisonType.NotEqualToExclamation => "<>",
                            BooleanComparisonType.GreaterThan => ">",
                            BooleanComparisonType.LessThan => "<",
                            BooleanComparisonType.GreaterThanOrEqualTo => ">=",
                            _ => "<="
                        };
                        return "(" + Expr(sp.Expression) + " " + o + (sp.SubqueryComparisonPredicateType == SubqueryComparisonPredicateType.All ? " ALL (" : " ANY (")
                            + Query(sp.Subquery.QueryExpression, null) + "))";
                    }
                default: throw No(b.GetType().Name);
            }
        }

        // A string literal compared: trailing blanks do not count in T-SQL comparisons.
        string Side(ScalarExpression e) => e is StringLiteral s ? Lit(s.Value.TrimEnd(' ')) : Expr(e);

        // ---------- data changes ----------

        public string Insert(InsertSpecification s)
        {
            if (s.OutputClause != null || s.OutputIntoClause != null) throw No("OUTPUT");
            var sb = new StringBuilder("INSERT INTO ").Append(Target(s.Target, out _));
            if (s.Columns.Count > 0) sb.Append(" (").Append(string.Join(", ", s.Columns.Select(c => Id(c.MultiPartIdentifier.Identifiers.Last().Value)))).Append(")");
            switch (s.InsertSource)
            {
                case ValuesInsertSource v when v.IsDefaultValues: sb.Append(" DEFAULT VALUES"); break;
                case ValuesInsertSource v:
                    sb.Append(" VALUES ").Append(string.Join(", ", v.RowValues.Select(r => "(" + string.Join(", ", r.ColumnValues.Select((e, k) => Value(s, k, e))) + ")")));
                    break;
                case SelectInsertSource sel: sb.Append(" ").Append(Query(sel.Select, null)); break;
                default: throw No("INSERT ... EXECUTE");
            }
            return sb.ToString();
        }

        // A string put in a datetime column is read as T-SQL reads it ('' is 1 January 1900).
        string Value(InsertSpecification s, int k, ScalarExpression e) =>
            e is StringLiteral && k < s.Columns.Count && s.Target is NamedTableReference n
            && ColumnTypeOf?.Invoke(n.SchemaObject.BaseIdentifier.Value, s.Columns[k].MultiPartIdentifier.Identifiers.Last().Value) == "timestamp without time zone"
                ? "tsql_datetime(" + Expr(e) + ")" : Expr(e);

        string Target(TableReference t, out string name)
        {
            switch (t)
            {
                case NamedTableReference n: name = n.SchemaObject.BaseIdentifier.Value; return TableName(n.SchemaObject) + Alias(n.Alias);
                case VariableTableReference v: name = v.Variable.Name; return TableVariable(v.Variable.Name) + Alias(v.Alias);
                default: throw No("target " + t.GetType().Name);
            }
        }

        static void Flatten(TableReference t, List<TableReference> items, List<BooleanExpression> conds)
        {
            if (t is QualifiedJoin j && j.QualifiedJoinType == QualifiedJoinType.Inner)
            {
                Flatten(j.FirstTableReference, items, conds);
                Flatten(j.SecondTableReference, items, conds);
                conds.Add(j.SearchCondition);
            }
            else if (t is JoinParenthesisTableReference p) Flatten(p.Join, items, conds);
            else items.Add(t);
        }

        /// <summary>The target and FROM of UPDATE/DELETE ... FROM: the target's own entry in FROM becomes the target.</summary>
        (string target, string from, List<string> conds) FromTarget(TableReference target, FromClause from, string fromKeyword)
        {
            string tsql = Target(target, out string name);
            if (from == null) return (tsql, "", new List<string>());
            var items = new List<TableReference>();
            var conds = new List<BooleanExpression>();
            foreach (var t in from.TableReferences) Flatten(t, items, conds);
            TableReference own = items.FirstOrDefault(i => i is NamedTableReference n && n.Alias != null && n.Alias.Value.Equals(name, StringComparison.OrdinalIgnoreCase))
                ?? items.FirstOrDefault(i => i is NamedTableReference n && n.SchemaObject.BaseIdentifier.Value.Equals(name, StringComparison.OrdinalIgnoreCase))
                ?? items.FirstOrDefault(i => i is VariableTableReference v && v.Variable.Name.Equals(name, StringComparison.OrdinalIgnoreCase));
            if (own != null) { items.Remove(own); tsql = Table(own); }
            else if (conds.Count > 0) { items.Clear(); items.AddRange(from.TableReferences); conds.Clear(); }
            string f = items.Count > 0 ? " " + fromKeyword + " " + string.Join(", ", items.Select(Table)) : "";
            return (tsql, f, conds.Select(Bool).ToList());
        }

        public string Update(UpdateSpecification s)
        {
            if (s.OutputClause != null || s.OutputIntoClause != null || s.TopRowFilter != null) throw No("UPDATE option");
            var (target, from, conds) = FromTarget(s.Target, s.FromClause, "FROM");
            var sets = s.SetClauses.Select(c => c is AssignmentSetClause a && a.Column != null && a.Variable == null && a.AssignmentKind == AssignmentKind.Equals
                ? Id(a.Column.MultiPartIdentifier.Identifiers.Last().Value) + " = " + Expr(a.NewValue)
                : throw No("SET clause form"));
            if (s.WhereClause != null) conds.Add(Where(s.WhereClause));
            return "UPDATE " + target + " SET " + string.Join(", ", sets) + from + (conds.Count > 0 ? " WHERE " + string.Join(" AND ", conds) : "");
        }

        public string Delete(DeleteSpecification s)
        {
            if (s.OutputClause != null || s.OutputIntoClause != null || s.TopRowFilter != null) throw No("DELETE option");
            var (target, from, conds) = FromTarget(s.Target, s.FromClause, "USING");
            if (s.WhereClause != null) conds.Add(Where(s.WhereClause));
            return "DELETE FROM " + target + from + (conds.Count > 0 ? " WHERE " + string.Join(" AND ", conds) : "");
        }

        // ---------- definitions ----------

        public string TableDefinition(TableDefinition d)
        {
            var parts = new List<string>();
            foreach (var c in d.ColumnDefinitions)
            {
                if (c.ComputedColumnExpression != null) throw No("computed column");
                var sb = new StringBuilder(Id(c.ColumnIdentifier.Value)).Append(' ').Append(PgType(c.DataType, true));
                if (c.IdentityOptions != null) sb.Append(" GENERATED BY DEFAULT AS IDENTITY")
                    .Append(c.IdentityOptions.IdentitySeed != null ? " (START WITH " + Expr(c.IdentityOptions.IdentitySeed) + " INCREMENT BY " + Expr(c.IdentityOptions.IdentityIncrement) + ")" : "");
                if (c.DefaultConstraint != null) sb.Append(" DEFAULT ").Append(Expr(c.DefaultConstraint.Expression));
                foreach (var k in c.Constraints)
                {
                    switch (k)
                    {
                        case NullableConstraintDefinition n: sb.Append(n.Nullable ? " NULL" : " NOT NULL"); break;
                        case UniqueConstraintDefinition u:
                            sb.Append(Name(u.ConstraintIdentifier)).Append(u.IsPrimaryKey ? " PRIMARY KEY" : " UNIQUE"); break;
                        case CheckConstraintDefinition ck: sb.Append(Name(ck.ConstraintIdentifier)).Append(" CHECK (").Append(Bool(ck.CheckCondition)).Append(')'); break;
                        case ForeignKeyConstraintDefinition fk:
                            sb.Append(Name(fk.ConstraintIdentifier)).Append(" REFERENCES ").Append(TableName(fk.ReferenceTableName))
                              .Append(fk.ReferencedTableColumns.Count > 0 ? " (" + string.Join(", ", fk.ReferencedTableColumns.Select(i => Id(i.Value))) + ")" : "");
                            break;
                        default: throw No("column constraint " + k.GetType().Name);
                    }
                }
                parts.Add(sb.ToString());
            }
            foreach (var k in d.TableConstraints)
            {
                switch (k)
                {
                    case UniqueConstraintDefinition u:
                        parts.Add(Name(u.ConstraintIdentifier).TrimStart() + (u.IsPrimaryKey ? " PRIMARY KEY (" : " UNIQUE (")
                            + string.Join(", ", u.Columns.Select(c => Id(c.Column.MultiPartIdentifier.Identifiers.Last().Value))) + ")");
                        break;
                    case CheckConstraintDefinition ck: parts.Add(Name(ck.ConstraintIdentifier).TrimStart() + " CHECK (" + Bool(ck.CheckCondition) + ")"); break;
                    case ForeignKeyConstraintDefinition fk:
                        parts.Add(Name(fk.ConstraintIdentifier).TrimStart() + " FOREIGN KEY (" + string.Join(", ", fk.Columns.Select(i => Id(i.Value))) + ") REFERENCES "
                            + TableName(fk.ReferenceTableName) + " (" + string.Join(", ", fk.ReferencedTableColumns.Select(i => Id(i.Value))) + ")");
                        break;
                    default: throw No("table constraint " + k.GetType().Name);
                }
            }
            return "(" + string.Join(", ", parts) + ")";
        }

        static string Name(Identifier i) => i == null ? "" : " CONSTRAINT " + Id(i.Value);
    }
}
