// SQL Server stand-in (see README, "Stand-ins"): the TDS front end. One client connection: pre-login,
// login, SQL batches, RPC sp_executesql, transaction-manager requests, reset-connection and attention,
// each answered from a session of the T-SQL engine.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SqlServerStandIn
{
    internal sealed class TdsConnection
    {
        const byte PreLogin = 0x12, Login7 = 0x10, SqlBatch = 0x01, Rpc = 0x03, TransactionManager = 0x0E, Attention = 0x06;

        static long lastDescriptor;
        static int lastId;

        readonly ISqlEngine engine;
        readonly Socket socket;
        readonly NetworkStream stream;
        readonly TdsWriter w;
        readonly int id = Interlocked.Increment(ref lastId);
        ISqlSession session;
        byte[] descriptor = new byte[0];

        public TdsConnection(ISqlEngine engine, Socket socket)
        {
            this.engine = engine;
            this.socket = socket;
            socket.NoDelay = true;
            stream = new NetworkStream(socket, true);
            w = new TdsWriter(stream);
        }

        public void Run()
        {
            try
            {
                while (true)
                {
                    var (type, reset, payload) = ReadMessage();
                    if (payload == null) break;
                    if (type == Attention) { w.Done(TdsWriter.DoneAttn, 0, 0); w.EndMessage(); continue; }
                    if (session == null && type != PreLogin && type != Login7) { Log("request 0x" + type.ToString("X2") + " before login"); break; }
                    if (reset && session != null) { session.Reset(); descriptor = new byte[0]; }
                    switch (type)
                    {
                        case PreLogin: PreLoginAnswer(); break;
                        case Login7: if (!Login(payload)) return; break;
                        case SqlBatch: Batch(payload); break;
                        case Rpc: RpcRequest(payload); break;
                        case TransactionManager: TransactionRequest(payload); break;
                        default: Log("unknown message type 0x" + type.ToString("X2")); return;
                    }
                }
            }
            catch (IOException) { }
            catch (SocketException) { }
            catch (Exception e) { Log(e.ToString()); }
            finally
            {
                try { session?.Dispose(); } catch (Exception e) { Log(e.ToString()); }
                stream.Dispose();
            }
        }

        void Log(string text) => Console.Error.WriteLine(DateTime.Now.ToString("HH:mm:ss") + " [" + id + "] " + text);

        // ---- reading ----
        byte[] header = new byte[8];

        bool ReadFully(byte[] b, int n)
        {
            for (int off = 0; off < n;)
            {
                int r = stream.Read(b, off, n - off);
                if (r == 0) return false;
                off += r;
            }
            return true;
        }

        /// <summary>Builds one message from packets until the end-of-message bit (0x01).</summary>
        (byte Type, bool Reset, byte[] Payload) ReadMessage()
        {
            var ms = new MemoryStream();
            byte type = 0; bool reset = false, first = true;
            while (true)
            {
                if (!ReadFully(header, 8)) return (0, false, null);
                int len = header[2] << 8 | header[3];
                var body = new byte[len - 8];
                if (!ReadFully(body, body.Length)) return (0, false, null);
                if (first) { type = header[0]; reset = (header[1] & 0x08) != 0; first = false; }
                ms.Write(body, 0, body.Length);
                if ((header[1] & 0x01) != 0) return (type, reset, ms.ToArray());
            }
        }

        /// <summary>True when the client has sent an attention packet while its request runs.</summary>
        bool AttentionArrived()
        {
            if (socket.Available < 8) return false;
            var peek = new byte[8];
            socket.Receive(peek, 0, 8, SocketFlags.Peek);
            if (peek[0] != Attention) return false;
            ReadFully(header, 8);
            return true;
        }

        // ---- pre-login and login ----
        void PreLoginAnswer()
        {
            // VERSION 16.0.4096, ENCRYPTION = not supported, INSTOPT 0, THREADID empty, MARS off.
            w.Bytes(new byte[] { 0x00, 0x00, 0x1A, 0x00, 0x06, 0x01, 0x00, 0x20, 0x00, 0x01, 0x02, 0x00, 0x21, 0x00, 0x01,
                0x03, 0x00, 0x22, 0x00, 0x00, 0x04, 0x00, 0x22, 0x00, 0x01, 0xFF,
                0x10, 0x00, 0x10, 0x00, 0x00, 0x00, 0x02, 0x00, 0x00 });
            w.EndMessage();
        }

        bool Login(byte[] p)
        {
            var r = new TdsReader(p);
            int packetSize = BitConverter.ToInt32(p, 8);
            string Field(int at) { r.Pos = BitConverter.ToUInt16(p, at); return r.Unicode(BitConverter.ToUInt16(p, at + 2)); }
            string user = Field(40), database = Field(68);
            try
            {
                session = engine.OpenSession(database, user);
            }
            catch (Exception e)
            {
                var (number, state, cls, message) = Describe(e);
                Log("login to '" + database + "' failed: " + message);
                w.Error(number, state, cls, message, "");
                w.Done(TdsWriter.DoneError, 0, 0);
                w.EndMessage();
                return false;
            }
            int size = packetSize == 0 ? 4096 : Math.Clamp(packetSize, 512, 32767);
            w.EnvChange(1, session.Database, "master");
            w.EnvChange(7, TdsWriter.Collation, new byte[0]);
            w.EnvChange(4, size.ToString(), w.PacketSize.ToString());
            w.LoginAck();
            w.Done(TdsWriter.DoneFinal, 0, 0);
            w.EndMessage();
            w.PacketSize = size;
            return true;
        }

        // ---- requests ----
        void Batch(byte[] p)
        {
            var r = new TdsReader(p);
            r.SkipAllHeaders();
            string text = r.Unicode(r.Remaining / 2);
            Run(text, Array.Empty<SqlParam>(), "");
        }

        void RpcRequest(byte[] p)
        {
            var r = new TdsReader(p);
            r.SkipAllHeaders();
            int nameLen = r.UShort();
            string proc = nameLen == 0xFFFF ? null : r.Unicode(nameLen);
            int procId = proc == null ? r.UShort() : 0;
            r.UShort(); // option flags
            string statement = null;
            var parameters = new List<SqlParam>();
            var outputs = new List<(int Ordinal, RpcParameter Parameter)>();
            try
            {
                if (procId != 10 && !string.Equals(proc, "sp_executesql", StringComparison.OrdinalIgnoreCase))
                    throw new SqlServerException(2812, "Could not find stored procedure '" + (proc ?? "#" + procId) + "'.");
                statement = Convert.ToString(r.Parameter().Value);
                var declared = r.AtEnd ? new Dictionary<string, string>() : TdsReader.Declarations(Convert.ToString(r.Parameter().Value));
                while (!r.AtEnd)
                {
                    var prm = r.Parameter();
                    parameters.Add(new SqlParam(prm.Name, declared.TryGetValue(prm.Name, out var d) ? d : prm.Type, prm.Value));
                    if (prm.Output) outputs.Add((parameters.Count + 1, prm));
                }
            }
            catch (Exception e)
            {
                Fail(e, "sp_executesql");
                w.Done(TdsWriter.DoneError, 0, 0, 0xFE);
                w.EndMessage();
                return;
            }
            // Output parameters (the client's own "set @out = @@trancount" after a failed rollback): the
            // statement ends with a SELECT of their final values, which go back as RETURNVALUE tokens.
            if (outputs.Count > 0)
                statement += "\r\nSELECT " + string.Join(", ", outputs.ConvertAll(o => o.Parameter.Name));
            Run(statement, parameters, "sp_executesql", outputs);
        }

        /// <summary>Runs a batch (or sp_executesql's statement) and streams its results, ending with the
        /// final DONE: error bit on a failure, attention bit when the client cancelled.</summary>
        void Run(string text, IReadOnlyList<SqlParam> parameters, string procName, List<(int Ordinal, RpcParameter Parameter)> outputs = null)
        {
            bool wasInTransaction = session.InTransaction;
            string database = session.Database;
            byte doneToken = procName.Length > 0 ? (byte)0xFF : (byte)0xFD;
            int final = TdsWriter.DoneFinal;
            IEnumerator<SqlResult> results = null;
            SqlResult held = null; // with output parameters, the last result holds their values
            try
            {
                results = session.Execute(text, parameters).GetEnumerator();
                while (true)
                {
                    if (AttentionArrived()) { session.Cancel(); final = TdsWriter.DoneAttn; break; }
                    if (!results.MoveNext()) break;
                    var result = results.Current;
                    if (outputs?.Count > 0) { (held, result) = (result, held); if (result == null) continue; }
                    Write(result, doneToken);
                    StateChanges(ref wasInTransaction, ref database, false);
                    w.FlushFull();
                }
                if (held is ResultSet values && final == TdsWriter.DoneFinal && values.Rows.Count == 1 && values.Columns.Count == outputs.Count)
                {
                    for (int i = 0; i < outputs.Count; i++)
                        w.ReturnValue(outputs[i].Ordinal, outputs[i].Parameter.Name, outputs[i].Parameter.Column, values.Rows[0][i]);
                    held = null;
                }
                if (held != null && final == TdsWriter.DoneFinal) Write(held, doneToken);
            }
            catch (Exception e)
            {
                try { if (held != null) Write(held, doneToken); }
                catch (Exception e2) { Log(e2.ToString()); }
                if (e is SqlServerException { Columns: not null } run) w.ColMetadata(run.Columns);
                Fail(e, procName);
                final = TdsWriter.DoneError;
            }
            finally
            {
                try { results?.Dispose(); } catch (Exception e) { Log(e.ToString()); }
            }
            StateChanges(ref wasInTransaction, ref database, final == TdsWriter.DoneError);
            w.Done(final, 0, 0, procName.Length > 0 ? (byte)0xFE : (byte)0xFD);
            w.EndMessage();
        }

        /// <summary>Writes one result whole, or nothing of it when a value can't be written.</summary>
        void Write(SqlResult result, byte doneToken)
        {
            long mark = w.Position;
            try { WriteTokens(result, doneToken); }
            catch { w.Truncate(mark); throw; }
        }

        void WriteTokens(SqlResult result, byte doneToken)
        {
            switch (result)
            {
                case ResultSet rs:
                    w.ColMetadata(rs.Columns);
                    foreach (var row in rs.Rows) w.Row(rs.Columns, row);
                    w.Done(TdsWriter.DoneMore | TdsWriter.DoneCount, TdsWriter.CmdSelect, rs.Rows.Count, doneToken);
                    break;
                case RowCount rc:
                    w.Done(TdsWriter.DoneMore | TdsWriter.DoneCount, 0, rc.Count, doneToken);
                    break;
            }
        }

        /// <summary>Tells the client of a transaction begun or ended and of a database changed by the batch itself.</summary>
        void StateChanges(ref bool wasInTransaction, ref string database, bool failed)
        {
            if (session.InTransaction && !wasInTransaction) w.EnvChange(8, NewDescriptor(), new byte[0]);
            else if (!session.InTransaction && wasInTransaction) { w.EnvChange(failed ? (byte)10 : (byte)9, new byte[0], descriptor); descriptor = new byte[0]; }
            wasInTransaction = session.InTransaction;
            if (session.Database != database) { w.EnvChange(1, session.Database, database); database = session.Database; }
        }

        byte[] NewDescriptor() => descriptor = BitConverter.GetBytes(Interlocked.Increment(ref lastDescriptor));

        void TransactionRequest(byte[] p)
        {
            var r = new TdsReader(p);
            r.SkipAllHeaders();
            int request = r.UShort();
            bool wasInTransaction = session.InTransaction;
            int final = TdsWriter.DoneFinal;
            try
            {
                switch (request)
                {
                    case 5: // BEGIN: isolation level, name (length in bytes)
                        r.Byte();
                        string beginName = r.Unicode(r.Byte() / 2);
                        session.BeginTransaction(beginName);
                        w.EnvChange(8, NewDescriptor(), new byte[0]);
                        break;
                    case 7: // COMMIT
                        session.CommitTransaction(r.AtEnd ? "" : r.Unicode(r.Byte() / 2));
                        break;
                    case 8: // ROLLBACK, whole or to a savepoint of that name
                        session.RollbackTransaction(r.AtEnd ? "" : r.Unicode(r.Byte() / 2));
                        break;
                    default:
                        throw new SqlServerException(50000, "Transaction-manager request " + request + " is not supported by the stand-in.");
                }
            }
            catch (Exception e)
            {
                Fail(e, "");
                final = TdsWriter.DoneError;
            }
            if (wasInTransaction && !session.InTransaction)
            {
                w.EnvChange(request == 7 ? (byte)9 : (byte)10, new byte[0], descriptor);
                descriptor = new byte[0];
            }
            w.Done(final, 0, 0);
            w.EndMessage();
        }

        // ---- errors ----
        (int Number, byte State, byte Class, string Message) Describe(Exception e)
        {
            if (e is SqlServerException s) return (s.Number, s.State, s.Class, s.Message);
            Log(e.ToString());
            return (50000, 1, 16, e.Message);
        }

        void Fail(Exception e, string procName)
        {
            var (number, state, cls, message) = Describe(e);
            w.Error(number, state, cls, message, procName);
        }
    }
}
