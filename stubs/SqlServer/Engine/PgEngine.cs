// Part of the SQL Server stand-in: the engine that runs T-SQL batches on PostgreSQL. A SQL Server
// database maps to a PostgreSQL database of the same name in lower case.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Npgsql;

namespace SqlServerStandIn
{
    public sealed class PgEngine : ISqlEngine
    {
        readonly string connectionString;
        readonly HashSet<string> ready = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

        public PgEngine(string pgConnectionString) { connectionString = pgConnectionString; }

        public ISqlSession OpenSession(string database, string user) => new PgSession(this, database);

        internal static string PgName(string database) => database.ToLowerInvariant();

        internal string ConnectionString(string database) =>
            new NpgsqlConnectionStringBuilder(connectionString) { Database = PgName(database), Options = "-c DateStyle=ISO,DMY" }.ConnectionString;

        internal NpgsqlConnection Open(string database)
        {
            if (!Exists(database)) throw new SqlServerException(4060, $"Cannot open database \"{database}\" requested by the login. The login failed.", 11);
            var c = new NpgsqlConnection(ConnectionString(database));
            c.Open();
            lock (ready)
            {
                if (!ready.Contains(database))
                {
                    using (var cmd = new NpgsqlCommand("SELECT count(*) FROM pg_proc WHERE proname = '" + Support.Marker + "'", c))
                        if (Convert.ToInt64(cmd.ExecuteScalar()) == 0)
                            using (var s = new NpgsqlCommand(Support.Script, c)) s.ExecuteNonQuery();
                    ready.Add(database);
                }
            }
            return c;
        }

        NpgsqlConnection Admin()
        {
            var c = new NpgsqlConnection(new NpgsqlConnectionStringBuilder(connectionString) { Database = "postgres", Pooling = false }.ConnectionString);
            c.Open();
            return c;
        }

        internal bool Exists(string database)
        {
            using var c = Admin();
            using var cmd = new NpgsqlCommand("SELECT count(*) FROM pg_database WHERE datname = $1", c);
            cmd.Parameters.Add(new NpgsqlParameter { Value = PgName(database) });
            return Convert.ToInt64(cmd.ExecuteScalar()) > 0;
        }

        internal void Create(string database)
        {
            using var c = Admin();
            using (var cmd = new NpgsqlCommand("CREATE DATABASE " + Translator.Id(database) + " TEMPLATE template0 ENCODING 'UTF8'", c)) cmd.ExecuteNonQuery();
            lock (ready) ready.Remove(database);
        }

        internal void Drop(string database)
        {
            NpgsqlConnection.ClearAllPools();
            using var c = Admin();
            using (var cmd = new NpgsqlCommand("SELECT pg_terminate_backend(pid) FROM pg_stat_activity WHERE datname = $1 AND pid <> pg_backend_pid()", c))
            {
                cmd.Parameters.Add(new NpgsqlParameter { Value = PgName(database) });
                cmd.ExecuteNonQuery();
            }
            using (var cmd = new NpgsqlCommand("DROP DATABASE IF EXISTS " + Translator.Id(database), c)) cmd.ExecuteNonQuery();
            lock (ready) ready.Remove(database);
        }

        /// <summary>Creates the database when it is new and runs the schema script (batches split on GO lines).</summary>
        public void EnsureDatabase(string name, Func<string> schemaScript)
        {
            if (Exists(name)) return;
            Create(name);
            using var s = new PgSession(this, name);
            foreach (var batch in Regex.Split(schemaScript(), @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
            {
                if (batch.Trim().Length == 0) continue;
                foreach (var _ in s.Execute(batch, Array.Empty<SqlParam>())) { }
            }
        }

        /// <summary>pg_dump/pg_restore of one database (BACKUP/RESTORE DATABASE).</summary>
        internal void Tool(string tool, string args)
        {
            var b = new NpgsqlConnectionStringBuilder(connectionString);
            var psi = new ProcessStartInfo(tool) { RedirectStandardError = true, RedirectStandardOutput = true, UseShellExecute = false };
            psi.ArgumentList.Add("-h"); psi.ArgumentList.Add(b.Host ?? "localhost");
            psi.ArgumentList.Add("-p"); psi.ArgumentList.Add(b.Port.ToString());
            if (b.Username != null) { psi.ArgumentList.Add("-U"); psi.ArgumentList.Add(b.Username); }
            foreach (var a in args.Split('\u0001')) psi.ArgumentList.Add(a);
            if (b.Password != null) psi.Environment["PGPASSWORD"] = b.Password;
            using var p = Process.Start(psi);
            string err = p.StandardError.ReadToEnd();
            p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            if (p.ExitCode != 0)
            {
                Console.Error.WriteLine("[sqlserver] " + tool + " failed: " + err);
                throw new SqlServerException(3013, (tool == "pg_dump" ? "BACKUP" : "RESTORE") + " DATABASE is terminating abnormally. " + err.Trim());
            }
        }
    }
}
