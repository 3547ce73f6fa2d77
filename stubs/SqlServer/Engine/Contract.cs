// Stand-in for SQL Server (see README, "Stand-ins"): the contract between the TDS front end
// (stubs/SqlServer/Server) and the T-SQL engine that runs batches on PostgreSQL (this folder).
using System;
using System.Collections.Generic;

namespace SqlServerStandIn
{
    /// <summary>Column types the front end can describe in COLMETADATA.</summary>
    public enum SqlColumnType { Int, BigInt, SmallInt, TinyInt, Bit, Decimal, Float, Real, NVarChar, VarChar, NChar, Char, DateTime, VarBinary, UniqueIdentifier }

    /// <summary>A column of a result set. Length is in characters (-1 = max); Precision/Scale for Decimal.</summary>
    public sealed record ResultColumn(string Name, SqlColumnType Type, int Length = 0, byte Precision = 0, byte Scale = 0, bool Nullable = true);

    public abstract record SqlResult;

    /// <summary>One result set. Values are int, long, short, byte, bool, decimal, double, float, string,
    /// DateTime, byte[], Guid, or null for NULL.</summary>
    public sealed record ResultSet(IReadOnlyList<ResultColumn> Columns, IReadOnlyList<object[]> Rows) : SqlResult;

    /// <summary>The end of an INSERT/UPDATE/DELETE (or other counted statement): rows affected.</summary>
    public sealed record RowCount(long Count) : SqlResult;

    /// <summary>A parameter of sp_executesql: name with its '@', the declared type text
    /// (e.g. "nvarchar(50)", "int", "decimal(4,2)"), and the value (null for NULL).</summary>
    public sealed record SqlParam(string Name, string DeclaredType, object Value);

    /// <summary>An error as SQL Server reports it (Number such as 208, 245, 8114, 8134; Class 16 by default).</summary>
    public sealed class SqlServerException : Exception
    {
        public int Number { get; }
        public byte Class { get; }
        public byte State { get; }
        public SqlServerException(int number, string message, byte @class = 16, byte state = 1) : base(message)
        { Number = number; Class = @class; State = state; }
        /// <summary>For an error raised while a SELECT ran (a conversion, a division by zero): the columns
        /// of its result, which SQL Server describes before the error, so a client's reader opens and
        /// its first Read raises the error.</summary>
        public IReadOnlyList<ResultColumn> Columns { get; set; }
    }

    public interface ISqlEngine
    {
        /// <summary>A session for one client connection, on the database named at login (Initial Catalog).</summary>
        ISqlSession OpenSession(string database, string user);
    }

    public interface ISqlSession : IDisposable
    {
        /// <summary>Runs one batch (or the statement of sp_executesql with its parameters). Results are
        /// yielded in order while the batch runs; a SqlServerException thrown while enumerating ends the
        /// batch with that error (results already yielded stay sent).</summary>
        IEnumerable<SqlResult> Execute(string batch, IReadOnlyList<SqlParam> parameters);

        /// <summary>Transaction-manager requests (named or unnamed: name may be empty).</summary>
        void BeginTransaction(string name);
        void CommitTransaction(string name);
        void RollbackTransaction(string name);

        /// <summary>True while a transaction is open (by a request or by BEGIN TRAN in a batch).</summary>
        bool InTransaction { get; }

        /// <summary>Current database name (for ENVCHANGE after USE).</summary>
        string Database { get; }

        /// <summary>Pooled-connection reset: roll back an open transaction, forget session state.</summary>
        void Reset();

        /// <summary>Attention from the client: stop the running batch as soon as possible.</summary>
        void Cancel();
    }
}
