// SQL Server stand-in (see README, "Stand-ins"): the TDS front end. This file reads a client message:
// its primitives, and the typed parameter values of an RPC request (sp_executesql).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    internal sealed record RpcParameter(string Name, bool Output, object Value, string Type, ResultColumn Column);

    internal sealed class TdsReader
    {
        readonly byte[] data;
        public int Pos;

        public TdsReader(byte[] data, int pos = 0) { this.data = data; Pos = pos; }

        public bool AtEnd => Pos >= data.Length;
        public int Remaining => data.Length - Pos;

        public byte Byte() => data[Pos++];
        public int UShort() { int v = data[Pos] | data[Pos + 1] << 8; Pos += 2; return v; }
        public int Int() { int v = BitConverter.ToInt32(data, Pos); Pos += 4; return v; }
        public long Long() { long v = BitConverter.ToInt64(data, Pos); Pos += 8; return v; }
        public byte[] Bytes(int n) { var b = new byte[n]; Buffer.BlockCopy(data, Pos, b, 0, n); Pos += n; return b; }
        public string Unicode(int chars) { var s = Encoding.Unicode.GetString(data, Pos, chars * 2); Pos += chars * 2; return s; }
        public string BVarChar() => Unicode(Byte());
        public string USVarChar() => Unicode(UShort());

        /// <summary>Skips ALL_HEADERS (TotalLength includes itself).</summary>
        public void SkipAllHeaders() { int total = BitConverter.ToInt32(data, Pos); Pos += total; }

        /// <summary>One RPC parameter: name, status (0x01 = output), TYPE_INFO and value. Gives the value
        /// as a CLR object (null for NULL), the type as T-SQL declares it, and as a column (for RETURNVALUE).</summary>
        public RpcParameter Parameter()
        {
            string name = BVarChar();
            bool output = (Byte() & 0x01) != 0;
            byte type = Byte();
            RpcParameter P(object value, string decl, SqlColumnType t, int length = 0, byte prec = 0, byte scale = 0)
                => new RpcParameter(name, output, value, decl, new ResultColumn(name, t, length, prec, scale));
            switch (type)
            {
                case 0x26:
                    {
                        int max = Byte(); int len = Byte(); object v = len == 0 ? null : Integer(len);
                        return max switch { 1 => P(v, "tinyint", SqlColumnType.TinyInt), 2 => P(v, "smallint", SqlColumnType.SmallInt),
                            8 => P(v, "bigint", SqlColumnType.BigInt), _ => P(v, "int", SqlColumnType.Int) };
                    }
                case 0x30: return P(Byte(), "tinyint", SqlColumnType.TinyInt);
                case 0x34: return P((short)UShort(), "smallint", SqlColumnType.SmallInt);
                case 0x38: return P(Int(), "int", SqlColumnType.Int);
                case 0x7F: return P(Long(), "bigint", SqlColumnType.BigInt);
                case 0x32: return P(Byte() != 0, "bit", SqlColumnType.Bit);
                case 0x3E: return P(BitConverter.Int64BitsToDouble(Long()), "float", SqlColumnType.Float);
                case 0x3B: return P(BitConverter.Int32BitsToSingle(Int()), "real", SqlColumnType.Real);
                case 0x3D: return P(DateTimeValue(), "datetime", SqlColumnType.DateTime);
                case 0x68: { Byte(); int len = Byte(); return P(len == 0 ? null : Byte() != 0, "bit", SqlColumnType.Bit); }
                case 0x6D:
                    {
                        int max = Byte(); int len = Byte();
                        object v = len == 0 ? null : len == 4 ? BitConverter.Int32BitsToSingle(Int()) : BitConverter.Int64BitsToDouble(Long());
                        return max == 4 ? P(v, "real", SqlColumnType.Real) : P(v, "float", SqlColumnType.Float);
                    }
                case 0x6F: { Byte(); int len = Byte(); return P(len == 0 ? null : DateTimeValue(), "datetime", SqlColumnType.DateTime); }
                case 0x6A: case 0x6C:
                    {
                        Byte(); byte prec = Byte(), scale = Byte(); int len = Byte();
                        return P(len == 0 ? null : DecimalValue(len, scale), "decimal(" + prec + "," + scale + ")", SqlColumnType.Decimal, 0, prec, scale);
                    }
                case 0x24: { Byte(); int len = Byte(); return P(len == 0 ? null : new Guid(Bytes(16)), "uniqueidentifier", SqlColumnType.UniqueIdentifier); }
                case 0x28: { int len = Byte(); return P(len == 0 ? null : DateValue(), "date", SqlColumnType.DateTime); }
                case 0x2A:
                    {
                        byte scale = Byte(); int len = Byte();
                        string decl = "datetime2(" + scale + ")";
                        if (len == 0) return P(null, decl, SqlColumnType.DateTime);
                        long units = 0;
                        for (int i = 0; i < len - 3; i++) units |= (long)Byte() << (8 * i);
                        return P(DateValue().AddTicks(units * (long)Math.Pow(10, 7 - scale)), decl, SqlColumnType.DateTime);
                    }
                case 0xE7: case 0xEF: case 0xA7: case 0xAF:
                    {
                        bool unicode = type == 0xE7 || type == 0xEF;
                        int max = UShort(); Bytes(5);
                        byte[] bytes = max == 0xFFFF ? Plp() : Short();
                        int chars = max == 0xFFFF ? -1 : unicode ? max / 2 : max;
                        var t = type == 0xE7 ? SqlColumnType.NVarChar : type == 0xEF ? SqlColumnType.NChar : type == 0xA7 ? SqlColumnType.VarChar : SqlColumnType.Char;
                        string decl = t.ToString().ToLowerInvariant() + "(" + (chars < 0 ? "max" : chars.ToString(CultureInfo.InvariantCulture)) + ")";
                        return P(bytes == null ? null : (unicode ? Encoding.Unicode : TdsWriter.Ansi).GetString(bytes), decl, t, chars);
                    }
                case 0x63: case 0x23: // NTEXT/TEXT (SqlClient's form for a statement of over 4000 characters): max, collation, 4-byte length
                    {
                        Int(); Bytes(5);
                        int len = Int();
                        string s = len == -1 ? null : (type == 0x63 ? Encoding.Unicode : TdsWriter.Ansi).GetString(Bytes(len));
                        return type == 0x63 ? P(s, "nvarchar(max)", SqlColumnType.NVarChar, -1) : P(s, "varchar(max)", SqlColumnType.VarChar, -1);
                    }
                case 0xA5:
                    {
                        int max = UShort();
                        byte[] bytes = max == 0xFFFF ? Plp() : Short();
                        return P(bytes, "varbinary(" + (max == 0xFFFF ? "max" : max.ToString(CultureInfo.InvariantCulture)) + ")", SqlColumnType.VarBinary, max == 0xFFFF ? -1 : max);
                    }
                default:
                    throw new SqlServerException(8016, "The incoming RPC parameter " + name + " has the TDS type 0x" + type.ToString("X2") + ", which the stand-in does not read.");
            }
        }

        object Integer(int len) => len switch { 1 => (object)Byte(), 2 => (short)UShort(), 4 => Int(), _ => Long() };

        byte[] Short() { int len = UShort(); return len == 0xFFFF ? null : Bytes(len); }

        byte[] Plp()
        {
            long total = Long();
            if (total == -1) return null;
            var ms = new System.IO.MemoryStream();
            for (int n = Int(); n != 0; n = Int()) ms.Write(Bytes(n), 0, n);
            return ms.ToArray();
        }

        DateTime DateTimeValue()
        {
            int days = Int(); uint ticks = (uint)Int();
            return new DateTime(1900, 1, 1).AddDays(days).AddTicks((long)Math.Round((long)ticks * 100000 / 3.0, MidpointRounding.AwayFromZero));
        }

        DateTime DateValue() { int days = Byte() | Byte() << 8 | Byte() << 16; return new DateTime(1, 1, 1).AddDays(days); }

        decimal DecimalValue(int len, byte scale)
        {
            bool positive = Byte() == 1;
            var mag = new BigInteger(Bytes(len - 1), isUnsigned: true, isBigEndian: false);
            if (mag.GetBitLength() > 96 || scale > 28)
                throw new SqlServerException(8115, "Arithmetic overflow error converting numeric to data type numeric.");
            var b = mag.ToByteArray(isUnsigned: true, isBigEndian: false);
            var w = new byte[12]; Buffer.BlockCopy(b, 0, w, 0, Math.Min(b.Length, 12));
            return new decimal(BitConverter.ToInt32(w, 0), BitConverter.ToInt32(w, 4), BitConverter.ToInt32(w, 8), !positive, scale);
        }

        /// <summary>Splits sp_executesql's declaration text ("@a nvarchar(5),@b decimal(4,2)") into names and types.</summary>
        public static Dictionary<string, string> Declarations(string text)
        {
            var result = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            int depth = 0, start = 0;
            for (int i = 0; i <= text.Length; i++)
            {
                if (i < text.Length && text[i] == '(') depth++;
                else if (i < text.Length && text[i] == ')') depth--;
                else if (i == text.Length || (text[i] == ',' && depth == 0))
                {
                    string part = text.Substring(start, i - start).Trim();
                    start = i + 1;
                    int sp = part.IndexOfAny(new[] { ' ', '\t', '\r', '\n' });
                    if (sp < 0) continue;
                    string type = part.Substring(sp + 1).Trim();
                    if (type.EndsWith(" output", StringComparison.OrdinalIgnoreCase)) type = type.Substring(0, type.Length - 7).Trim();
                    if (type.EndsWith(" out", StringComparison.OrdinalIgnoreCase)) type = type.Substring(0, type.Length - 4).Trim();
                    result[part.Substring(0, sp)] = type;
                }
            }
            return result;
        }
    }
}
