// SQL Server stand-in (see README, "Stand-ins"): the TDS front end. This file writes the server's
// answer: the tokens of a TABULAR_RESULT message (ENVCHANGE, LOGINACK, COLMETADATA, ROW, DONE, ERROR)
// and cuts the message into packets of the negotiated size.
using System;
using System.IO;
using System.Net.Sockets;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    internal sealed class TdsWriter
    {
        public const byte DoneFinal = 0x00, DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttn = 0x20;
        public const byte CmdSelect = 0xC1;

        /// <summary>The collation sent at login (LCID 0x0409, SortId 52: code page 1252); the client copies
        /// it into every string parameter it sends.</summary>
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        public static readonly Encoding Ansi;

        static TdsWriter()
        {
            Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
            Ansi = Encoding.GetEncoding(1252);
        }

        readonly NetworkStream stream;
        readonly MemoryStream buf = new MemoryStream();
        byte packetId;
        public int PacketSize = 4096;

        public TdsWriter(NetworkStream stream) { this.stream = stream; }

        public long Position => buf.Length;
        /// <summary>Drops what was written after <paramref name="mark"/> (a token that failed half-way).</summary>
        public void Truncate(long mark) { buf.SetLength(mark); buf.Position = mark; }

        /// <summary>Sends every full packet written so far; the rest waits for more tokens or the end.</summary>
        public void FlushFull() { Send(false); }

        /// <summary>Sends the rest of the message, its last packet marked end-of-message.</summary>
        public void EndMessage(byte type = 0x04) { Send(true, type); }

        void Send(bool last, byte type = 0x04)
        {
            int body = PacketSize - 8;
            var data = buf.GetBuffer();
            int len = (int)buf.Length, off = 0;
            // A part packet goes out only while more than a packet's worth waits, so the end always has data.
            while (len - off > body) { Packet(type, data, off, body, false); off += body; }
            if (last) { Packet(type, data, off, len - off, true); off = len; packetId = 0; }
            var rest = len - off;
            Buffer.BlockCopy(data, off, data, 0, rest);
            buf.SetLength(rest); buf.Position = rest;
        }

        void Packet(byte type, byte[] data, int off, int n, bool eom)
        {
            var header = new byte[] { type, (byte)(eom ? 0x01 : 0x00), (byte)((n + 8) >> 8), (byte)(n + 8), 0, 51, ++packetId, 0 };
            stream.Write(header, 0, 8);
            stream.Write(data, off, n);
        }

        // ---- primitives ----
        public void Byte(byte b) => buf.WriteByte(b);
        public void Bytes(byte[] b) => buf.Write(b, 0, b.Length);
        public void UShort(int v) { Byte((byte)v); Byte((byte)(v >> 8)); }
        public void Int(int v) { UShort(v & 0xFFFF); UShort((v >> 16) & 0xFFFF); }
        public void Long(long v) { Int((int)v); Int((int)(v >> 32)); }
        public void BVarChar(string s) { Byte((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
        public void USVarChar(string s) { UShort(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

        // ---- tokens ----
        /// <summary>ENVCHANGE with two B_VARCHAR values (database 1, language 2, packet size 4).</summary>
        public void EnvChange(byte type, string newValue, string oldValue)
        {
            Byte(0xE3); UShort(1 + 1 + newValue.Length * 2 + 1 + oldValue.Length * 2);
            Byte(type); BVarChar(newValue); BVarChar(oldValue);
        }

        /// <summary>ENVCHANGE with two B_VARBYTE values (collation 7, transaction begin 8 / commit 9 / rollback 10).</summary>
        public void EnvChange(byte type, byte[] newValue, byte[] oldValue)
        {
            Byte(0xE3); UShort(1 + 1 + newValue.Length + 1 + oldValue.Length);
            Byte(type); Byte((byte)newValue.Length); Bytes(newValue); Byte((byte)oldValue.Length); Bytes(oldValue);
        }

        public void LoginAck()
        {
            const string prog = "Microsoft SQL Server";
            Byte(0xAD); UShort(1 + 4 + 1 + prog.Length * 2 + 4);
            Byte(1); Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
            BVarChar(prog); Bytes(new byte[] { 16, 0, 0x10, 0x00 });
        }

        public void Done(int status, int curCmd, long rowCount, byte token = 0xFD)
        {
            Byte(token); UShort(status); UShort(curCmd); Long(rowCount);
        }

        public void Error(int number, byte state, byte @class, string message, string procName)
        {
            string server = Environment.MachineName;
            if (message.Length > 4000) message = message.Substring(0, 4000);
            Byte(0xAA);
            UShort(4 + 1 + 1 + 2 + message.Length * 2 + 1 + server.Length * 2 + 1 + procName.Length * 2 + 4);
            Int(number); Byte(state); Byte(@class); USVarChar(message); BVarChar(server); BVarChar(procName); Int(1);
        }

        // ---- result sets ----
        static bool IsMax(ResultColumn c, int bytesPerChar)
            => c.Length <= 0 || c.Length * bytesPerChar > 8000;

        public void ColMetadata(System.Collections.Generic.IReadOnlyList<ResultColumn> cols)
        {
            Byte(0x81); UShort(cols.Count);
            foreach (var c in cols)
            {
                Int(0); UShort(c.Nullable ? 0x09 : 0x08);
                TypeInfo(c);
                BVarChar(c.Name ?? "");
            }
        }

        void TypeInfo(ResultColumn c)
        {
            switch (c.Type)
            {
                case SqlColumnType.Int: Byte(0x26); Byte(4); break;
                case SqlColumnType.BigInt: Byte(0x26); Byte(8); break;
                case SqlColumnType.SmallInt: Byte(0x26); Byte(2); break;
                case SqlColumnType.TinyInt: Byte(0x26); Byte(1); break;
                case SqlColumnType.Bit: Byte(0x68); Byte(1); break;
                case SqlColumnType.Float: Byte(0x6D); Byte(8); break;
                case SqlColumnType.Real: Byte(0x6D); Byte(4); break;
                case SqlColumnType.DateTime: Byte(0x6F); Byte(8); break;
                case SqlColumnType.UniqueIdentifier: Byte(0x24); Byte(16); break;
                case SqlColumnType.Decimal:
                    Byte(0x6C); Byte(DecimalLength(Precision(c))); Byte(Precision(c)); Byte(c.Scale); break;
                case SqlColumnType.NVarChar:
                    Byte(0xE7); UShort(IsMax(c, 2) ? 0xFFFF : c.Length * 2); Bytes(Collation); break;
                case SqlColumnType.VarChar:
                    Byte(0xA7); UShort(IsMax(c, 1) ? 0xFFFF : c.Length); Bytes(Collation); break;
                case SqlColumnType.NChar:
                    Byte(0xEF); UShort(c.Length > 0 && c.Length <= 4000 ? c.Length * 2 : 8000); Bytes(Collation); break;
                case SqlColumnType.Char:
                    Byte(0xAF); UShort(c.Length > 0 && c.Length <= 8000 ? c.Length : 8000); Bytes(Collation); break;
                case SqlColumnType.VarBinary:
                    Byte(0xA5); UShort(IsMax(c, 1) ? 0xFFFF : c.Length); break;
                default: throw new NotSupportedException("column type " + c.Type);
            }
        }

        /// <summary>RETURNVALUE of an output parameter of sp_executesql, typed as the client declared it.</summary>
        public void ReturnValue(int ordinal, string name, ResultColumn c, object value)
        {
            Byte(0xAC); UShort(ordinal); BVarChar(name); Byte(0x01); Int(0); UShort(0x09);
            TypeInfo(c); Value(c, value);
        }

        static byte Precision(ResultColumn c) => c.Precision == 0 ? (byte)38 : c.Precision;
        static byte DecimalLength(byte precision) => precision <= 9 ? (byte)5 : precision <= 19 ? (byte)9 : precision <= 28 ? (byte)13 : (byte)17;

        public void Row(System.Collections.Generic.IReadOnlyList<ResultColumn> cols, object[] values)
        {
            Byte(0xD1);
            for (int i = 0; i < cols.Count; i++) Value(cols[i], values[i]);
        }

        static readonly DateTime Base1900 = new DateTime(1900, 1, 1);
        static IFormatProvider Inv => System.Globalization.CultureInfo.InvariantCulture;

        void Value(ResultColumn c, object v)
        {
            bool nul = v == null || v is DBNull;
            switch (c.Type)
            {
                case SqlColumnType.Int: if (nul) Byte(0); else { Byte(4); Int(Convert.ToInt32(v, Inv)); } break;
                case SqlColumnType.BigInt: if (nul) Byte(0); else { Byte(8); Long(Convert.ToInt64(v, Inv)); } break;
                case SqlColumnType.SmallInt: if (nul) Byte(0); else { Byte(2); UShort(Convert.ToInt16(v, Inv)); } break;
                case SqlColumnType.TinyInt: if (nul) Byte(0); else { Byte(1); Byte(Convert.ToByte(v, Inv)); } break;
                case SqlColumnType.Bit: if (nul) Byte(0); else { Byte(1); Byte(Convert.ToBoolean(v, Inv) ? (byte)1 : (byte)0); } break;
                case SqlColumnType.Float: if (nul) Byte(0); else { Byte(8); Long(BitConverter.DoubleToInt64Bits(Convert.ToDouble(v, Inv))); } break;
                case SqlColumnType.Real: if (nul) Byte(0); else { Byte(4); Int(BitConverter.SingleToInt32Bits(Convert.ToSingle(v, Inv))); } break;
                case SqlColumnType.DateTime:
                    if (nul) Byte(0); else { Byte(8); DateTimeValue(Convert.ToDateTime(v, Inv)); }
                    break;
                case SqlColumnType.UniqueIdentifier:
                    if (nul) Byte(0); else { Byte(16); Bytes(v is Guid g ? g.ToByteArray() : Guid.Parse(Convert.ToString(v, Inv)).ToByteArray()); }
                    break;
                case SqlColumnType.Decimal:
                    if (nul) Byte(0); else DecimalValue(Convert.ToDecimal(v, Inv), Precision(c), c.Scale);
                    break;
                case SqlColumnType.NVarChar: case SqlColumnType.NChar:
                    Chars(nul ? null : Encoding.Unicode.GetBytes(Convert.ToString(v, Inv)), c.Type == SqlColumnType.NVarChar && IsMax(c, 2));
                    break;
                case SqlColumnType.VarChar: case SqlColumnType.Char:
                    Chars(nul ? null : Ansi.GetBytes(Convert.ToString(v, Inv)), c.Type == SqlColumnType.VarChar && IsMax(c, 1));
                    break;
                case SqlColumnType.VarBinary:
                    Chars(nul ? null : (byte[])v, IsMax(c, 1));
                    break;
            }
        }

        void Chars(byte[] data, bool plp)
        {
            if (!plp)
            {
                if (data == null) UShort(0xFFFF);
                else { UShort(data.Length); Bytes(data); }
                return;
            }
            if (data == null) { Long(-1); return; }
            Long(data.Length);
            if (data.Length > 0) { Int(data.Length); Bytes(data); }
            Int(0);
        }

        void DateTimeValue(DateTime d)
        {
            long ticks = (long)Math.Round(d.TimeOfDay.Ticks * 3 / 100000.0, MidpointRounding.AwayFromZero);
            int days = (int)(d.Date - Base1900).TotalDays;
            if (ticks >= 25920000) { ticks = 0; days++; }
            Int(days); Int((int)ticks);
        }

        void DecimalValue(decimal d, byte precision, byte scale)
        {
            d = Math.Round(d, Math.Min((int)scale, 28), MidpointRounding.AwayFromZero);
            int[] bits = decimal.GetBits(d);
            var mag = new BigInteger((uint)bits[0]) | (new BigInteger((uint)bits[1]) << 32) | (new BigInteger((uint)bits[2]) << 64);
            int dScale = (bits[3] >> 16) & 0xFF;
            mag *= BigInteger.Pow(10, scale - dScale);
            int len = DecimalLength(precision);
            var bytes = mag.ToByteArray(isUnsigned: true, isBigEndian: false);
            if (bytes.Length > len - 1)
                throw new SqlServerException(8115, "Arithmetic overflow error converting numeric to data type numeric.");
            Byte((byte)len); Byte(d < 0 ? (byte)0 : (byte)1);
            var m = new byte[len - 1]; Buffer.BlockCopy(bytes, 0, m, 0, bytes.Length); Bytes(m);
        }
    }
}
