// Part of the SQL Server stand-in: CREATE FUNCTION. Scalar T-SQL functions become PL/pgSQL functions,
// inline table-valued functions become SQL functions returning a table.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn
{
    static class Functions
    {
        static string Local(string name) => Translator.Id("_v_" + name.TrimStart('@'));
        static string Base(string pgType) => System.Text.RegularExpressions.Regex.Replace(pgType, @"\(.*\)", "");

        public static string Create(CreateFunctionStatement f, PgSession session)
        {
            string name = Translator.Id(f.Name.BaseIdentifier.Value);
            var ps = f.Parameters.Select(p => (p.VariableName.Value, Translator.PgType(p.DataType, false))).ToList();
            switch (f.ReturnType)
            {
                case ScalarFunctionReturnType sr:
                    {
                        var types = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                        foreach (var (n, t) in ps) types[n] = t;
                        var t9 = new Translator { Variable = v => types.ContainsKey(v) ? Local(v) : throw new SqlServerException(137, $"Must declare the scalar variable \"{v}\"."), TableVariable = v => throw new UntranslatableException("table variable in a function") };
                        var declares = new StringBuilder();
                        var body = new StringBuilder();
                        foreach (var st in f.StatementList.Statements) Statement(st, t9, types, declares, body);
                        return "CREATE OR REPLACE FUNCTION " + name + "(" + string.Join(", ", ps.Select(p => Local(p.Item1) + " " + Base(p.Item2))) + ") RETURNS "
                            + Base(Translator.PgType(sr.DataType, false)) + " LANGUAGE plpgsql STABLE AS $tsqlfn$\n"
                            + (declares.Length > 0 ? "DECLARE\n" + declares : "") + "BEGIN\n" + body + "END\n$tsqlfn$";
                    }
                case SelectFunctionReturnType sel:
                    {
                        var probe = new Translator
                        {
                            Variable = v => "NULL::" + Base(ps.First(p => p.Item1.Equals(v, StringComparison.OrdinalIgnoreCase)).Item2),
                            TableVariable = v => throw new UntranslatableException("table variable in a function")
                        };
                        var cols = session.Describe(probe.Select(sel.SelectStatement, null));
                        var real = new Translator
                        {
                            Variable = v =>
                            {
                                int i = ps.FindIndex(p => p.Item1.Equals(v, StringComparison.OrdinalIgnoreCase));
                                if (i < 0) throw new SqlServerException(137, $"Must declare the scalar variable \"{v}\".");
                                return "$" + (i + 1);
                            },
                            TableVariable = v => throw new UntranslatableException("table variable in a function")
                        };
                        return "CREATE OR REPLACE FUNCTION " + name + "(" + string.Join(", ", ps.Select(p => Base(p.Item2))) + ") RETURNS TABLE ("
                            + string.Join(", ", cols.Select(c => Translator.Id(c.Name) + " " + PgOf(c))) + ") LANGUAGE sql STABLE AS $tsqlfn$ "
                            + real.Select(sel.SelectStatement, null) + " $tsqlfn$";
                    }
                default: throw new UntranslatableException("multi-statement table-valued function");
            }
        }

        static string PgOf(ResultColumn c) => c.Type switch
        {
            SqlColumnType.Int => "integer",
            SqlColumnType.BigInt => "bigint",
            SqlColumnType.SmallInt or SqlColumnType.TinyInt => "smallint",
            SqlColumnType.Decimal => "numeric",
            SqlColumnType.Float => "double precision",
            SqlColumnType.Real => "real",
            SqlColumnType.DateTime => "timestamp(3)",
            SqlColumnType.Bit => "boolean",
            SqlColumnType.VarBinary => "bytea",
            SqlColumnType.UniqueIdentifier => "uuid",
            _ => "text"
        };

        static string Convert(string sql, string pgType)
        {
            string b = Base(pgType);
            if (b == "timestamp") return "tsql_datetime(" + sql + ")";
            if (b is "varchar" or "char" or "text") return "tsql_text(" + sql + ")::" + pgType;
            return "(" + sql + ")::" + pgType;
        }

        static void Statement(TSqlStatement st, Translator t, Dictionary<string, string> types, StringBuilder declares, StringBuilder body)
        {
            switch (st)
            {
                case DeclareVariableStatement dv:
                    foreach (var d in dv.Declarations)
                    {
                        string type = Translator.PgType(d.DataType, false);
                        if (!types.ContainsKey(d.VariableName.Value)) declares.Append("  ").Append(Local(d.VariableName.Value)).Append(' ').Append(type).Append(";\n");
                        types[d.VariableName.Value] = type;
                        if (d.Value != null) body.Append("  ").Append(Local(d.VariableName.Value)).Append(" := ").Append(Convert(t.Expr(d.Value), type)).Append(";\n");
                    }
                    break;
                case SetVariableStatement sv when sv.AssignmentKind == AssignmentKind.Equals && sv.CursorDefinition == null:
                    body.Append("  ").Append(t.Variable(sv.Variable.Name)).Append(" := ").Append(Convert(t.Expr(sv.Expression), types[sv.Variable.Name])).Append(";\n");
                    break;
                case ReturnStatement r:
                    body.Append("  RETURN ").Append(r.Expression != null ? t.Expr(r.Expression) : "NULL").Append(";\n");
                    break;
                case IfStatement i:
                    body.Append("  IF ").Append(t.Bool(i.Predicate)).Append(" THEN\n");
                    Statement(i.ThenStatement, t, types, declares, body);
                    if (i.ElseStatement != null) { body.Append("  ELSE\n"); Statement(i.ElseStatement, t, types, declares, body); }
                    body.Append("  END IF;\n");
                    break;
                case WhileStatement w:
                    body.Append("  WHILE ").Append(t.Bool(w.Predicate)).Append(" LOOP\n");
                    Statement(w.Statement, t, types, declares, body);
                    body.Append("  END LOOP;\n");
                    break;
                case BeginEndBlockStatement be:
                    foreach (var s in be.StatementList.Statements) Statement(s, t, types, declares, body);
                    break;
                case BreakStatement: body.Append("  EXIT;\n"); break;
                case ContinueStatement: body.Append("  CONTINUE;\n"); break;
                case SelectStatement s when s.QueryExpression is QuerySpecification q && q.SelectElements.All(e => e is SelectSetVariable):
                    {
                        var sets = q.SelectElements.Cast<SelectSetVariable>().ToList();
                        var copy = new QuerySpecification { FromClause = q.FromClause, WhereClause = q.WhereClause, GroupByClause = q.GroupByClause, HavingClause = q.HavingClause, OrderByClause = q.OrderByClause };
                        foreach (var e in sets) copy.SelectElements.Add(new SelectScalarExpression { Expression = e.Expression });
                        string sql = t.Query(copy, null);
                        int from = sql.IndexOf(" FROM ", StringComparison.Ordinal);
                        string into = " INTO " + string.Join(", ", sets.Select(e => t.Variable(e.Variable.Name)));
                        body.Append("  ").Append(from < 0 ? sql + into : sql.Substring(0, from) + into + sql.Substring(from)).Append(";\n");
                        break;
                    }
                default: throw new UntranslatableException(st.GetType().Name + " in a function");
            }
        }
    }
}
