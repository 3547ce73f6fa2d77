// Part of the SQL Server stand-in: result-set metadata in SQL Server's types, and PostgreSQL errors
// reported with SQL Server's error numbers.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using Npgsql;
using Npgsql.Schema;

namespace SqlServerStandIn
{
    static class Results
    {
        public static ResultSet Describe(NpgsqlDataReader r, List<object[]> rows, List<string> names)
        {
            var schema = r.GetColumnSchema();
            bool byPosition = names != null && names.Count == schema.Count && !names.Contains(null);
            var cols = new List<ResultColumn>();
            for (int i = 0; i < schema.Count; i++)
            {
                var c = schema[i];
                string name = byPosition ? names[i] : (c.ColumnName == "?column?" ? "" : c.ColumnName);
                int maxLen = rows.Select(x => x[i] is string s ? s.Length : x[i] is byte[] b ? b.Length : 0).DefaultIfEmpty(0).Max();
                string t = c.DataTypeName ?? "";
                int paren = t.IndexOf('(');
                if (paren > 0) t = t.Substring(0, paren);
                ResultColumn col = t switch
                {
                    "integer" => new ResultColumn(name, SqlColumnType.Int),
                    "bigint" => new ResultColumn(name, SqlColumnType.BigInt),
                    "smallint" => new ResultColumn(name, SqlColumnType.SmallInt),
                    "numeric" => Numeric(name, c, rows, i),
                    "double precision" => new ResultColumn(name, SqlColumnType.Float),
                    "real" => new ResultColumn(name, SqlColumnType.Real),
                    "timestamp without time zone" or "timestamp with time zone" or "date" => new ResultColumn(name, SqlColumnType.DateTime),
                    "boolean" => new ResultColumn(name, SqlColumnType.Bit),
                    "bytea" => new ResultColumn(name, SqlColumnType.VarBinary, maxLen > 8000 ? -1 : 8000),
                    "uuid" => new ResultColumn(name, SqlColumnType.UniqueIdentifier),
                    "character" => new ResultColumn(name, SqlColumnType.NChar, Math.Max(c.ColumnSize ?? maxLen, Math.Max(maxLen, 1))),
                    "character varying" when c.ColumnSize is int n && n > 0 && n <= 4000 && maxLen <= n => new ResultColumn(name, SqlColumnType.NVarChar, n),
                    _ => new ResultColumn(name, SqlColumnType.NVarChar, maxLen > 4000 ? -1 : 4000)
                };
                cols.Add(col);
                if (!(t is "integer" or "bigint" or "smallint" or "numeric" or "double precision" or "real" or "timestamp without time zone"
                      or "timestamp with time zone" or "date" or "boolean" or "bytea" or "uuid" or "character" or "character varying" or "text" or "unknown"))
                    foreach (var row in rows) if (row[i] != null) row[i] = Convert.ToString(row[i], System.Globalization.CultureInfo.InvariantCulture);
            }
            return new ResultSet(cols, rows);
        }

        static ResultColumn Numeric(string name, NpgsqlDbColumn c, List<object[]> rows, int i)
        {
            int precision = c.NumericPrecision ?? -1, scale = c.NumericScale ?? (precision > 0 ? 0 : -1);
            if (precision <= 0 || scale < 0)
            {
                precision = 38;
                scale = rows.Select(x => x[i] is decimal d ? (int)d.Scale : 0).DefaultIfEmpty(0).Max();
            }
            scale = Math.Min(scale, 28);
            for (int k = 0; k < rows.Count; k++)
                if (rows[k][i] is decimal d && d.Scale != scale) rows[k][i] = Math.Round(d, scale) + 0m * Pow(scale);
            return new ResultColumn(name, SqlColumnType.Decimal, 0, (byte)precision, (byte)scale);
        }

        // 0.000..0 with the given scale: adding it sets a decimal's scale without changing its value.
        static decimal Pow(int scale) => new decimal(0, 0, 0, false, (byte)scale);
    }

    static class Errors
    {
        static string Quoted(string message) => Regex.Match(message, "\"([^\"]*)\"").Groups[1].Value;

        public static SqlServerException Map(PostgresException e, string sql)
        {
            string m = e.MessageText;
            switch (e.SqlState)
            {
                case "42P01": return new SqlServerException(208, $"Invalid object name '{Quoted(m).ToUpperInvariant()}'.");
                case "42703":
                    {
                        string col = Regex.Match(m, @"column (?:""?[\w]+""?\.)?""?([\w]+)""? does not exist").Groups[1].Value;
                        return new SqlServerException(207, $"Invalid column name '{col.ToUpperInvariant()}'.");
                    }
                case "22012": return new SqlServerException(8134, "Divide by zero error encountered.");
                case "23505":
                    return new SqlServerException(2627, $"Violation of PRIMARY KEY constraint '{e.ConstraintName?.ToUpperInvariant()}'. Cannot insert duplicate key in object 'dbo.{e.TableName?.ToUpperInvariant()}'.", 14);
                case "23502": return new SqlServerException(515, $"Cannot insert the value NULL into column '{e.ColumnName?.ToUpperInvariant()}', table '{e.TableName?.ToUpperInvariant()}'; column does not allow nulls. INSERT fails.");
                case "23503": return new SqlServerException(547, $"The statement conflicted with the FOREIGN KEY constraint \"{e.ConstraintName?.ToUpperInvariant()}\".");
                case "21000": return new SqlServerException(512, "Subquery returned more than 1 value. This is not permitted when the subquery follows =, !=, <, <= , >, >= or when the subquery is used as an expression.");
                case "22001": return new SqlServerException(8152, "String or binary data would be truncated.");
                case "22003": return new SqlServerException(8115, "Arithmetic overflow error converting expression to data type numeric.");
                case "22P02":
                    {
                        string type = Regex.Match(m, @"type (\w+( \w+)?)").Groups[1].Value;
                        string value = Quoted(m);
                        if (type.StartsWith("numeric")) return new SqlServerException(8114, "Error converting data type varchar to numeric.");
                        if (type.StartsWith("double") || type.StartsWith("real")) return new SqlServerException(8114, "Error converting data type varchar to float.");
                        if (type.StartsWith("integer") || type.StartsWith("bigint") || type.StartsWith("smallint"))
                            return new SqlServerException(245, $"Conversion failed when converting the varchar value '{value}' to data type int.");
                        if (type.StartsWith("timestamp") || type.StartsWith("date"))
                            return new SqlServerException(241, "Conversion failed when converting date and/or time from character string.");
                        return new SqlServerException(245, $"Conversion failed when converting the varchar value '{value}' to data type {type}.");
                    }
                case "22007": case "22008": case "22009":
                    return new SqlServerException(241, "Conversion failed when converting date and/or time from character string.");
                case "42P07": return new SqlServerException(2714, $"There is already an object named '{Quoted(m).ToUpperInvariant()}' in the database.");
                case "42601": return new SqlServerException(102, "Incorrect syntax: " + m);
                case "42883": case "42804": case "42846":
                    Console.Error.WriteLine($"[sqlserver] type error {e.SqlState}: {m} in: {sql}");
                    return new SqlServerException(402, "The data types in the expression are incompatible: " + m);
                case "57014": return new SqlServerException(3617, "Operation cancelled by user.", 11);
                case "40P01": return new SqlServerException(1205, "Transaction was deadlocked on lock resources with another process and has been chosen as the deadlock victim. Rerun the transaction.", 13);
                default:
                    Console.Error.WriteLine($"[sqlserver] PostgreSQL error {e.SqlState}: {m} in: {sql}");
                    return new SqlServerException(50000, m);
            }
        }
    }
}
