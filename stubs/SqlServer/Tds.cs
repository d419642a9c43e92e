// Stand-in for SQL Server used by the C# point of sale here: the TDS wire format.
// Packets, the pre-login and login answers, the tokens of a reply (LOGINACK, ENVCHANGE,
// COLMETADATA, ROW, DONE, ERROR, RETURNSTATUS) and the reading of RPC parameters, as far as
// the SqlClient of Mono (TDS 7.4, no encryption) uses them.
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>SQL Server column types the stand-in sends.</summary>
    enum SqlType { Int, Bit, Float, Decimal, DateTime, NVarChar, VarBinary }

    class Column
    {
        public string Name;
        public SqlType Type;
        public int Size = 4;        // Int: 1/2/4/8 bytes; Float: 4/8; NVarChar/VarBinary: -1 = max
        public byte Precision = 18, Scale;
        public bool Pad;            // char(n)/nchar(n): values padded to Size
    }

    class ResultSet
    {
        public List<Column> Columns = new List<Column>();
        public List<object[]> Rows = new List<object[]>();
    }

    /// <summary>One step of a reply: a result set and/or a DONE with its command and count.</summary>
    class Outcome
    {
        public ResultSet Result;
        public ushort Command;      // 0xC1 select, 0xC3 insert, 0xC4 delete, 0xC5 update
        public long Count = -1;     // -1: no count (SET NOCOUNT ON, DDL)
    }

    class TSqlError : Exception
    {
        public int Number;
        public TSqlError(int number, string message) : base(message) { Number = number; }
    }

    static class Tds
    {
        public const byte SqlBatch = 1, Rpc = 3, Reply = 4, Attention = 6, Login7 = 0x10, PreLogin = 0x12;
        /// <summary>
        /// This one collation is sent for every text column and for the login's collation change,
        /// whereas SQL Server sends each database's or column's own collation.
        /// </summary>
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // Latin1_General CI_AS

        /// <summary>Reads one message (all packets up to end of message); null when the client left.</summary>
        public static byte[] ReadMessage(Stream s, out byte type)
        {
            var ms = new MemoryStream();
            type = 0;
            var head = new byte[8];
            while (true)
            {
                if (!ReadFull(s, head, 8)) return null;
                type = head[0];
                int len = head[2] << 8 | head[3];
                var body = new byte[len - 8];
                if (!ReadFull(s, body, body.Length)) return null;
                ms.Write(body, 0, body.Length);
                if ((head[1] & 1) != 0) return ms.ToArray();
            }
        }

        static bool ReadFull(Stream s, byte[] b, int n)
        {
            int got = 0;
            while (got < n)
            {
                int r = s.Read(b, got, n - got);
                if (r <= 0) return false;
                got += r;
            }
            return true;
        }

        /// <summary>
        /// Header bytes 4 to 5 (SPID) and byte 7 stay zero in every packet, whereas SQL Server puts
        /// the session's SPID in packets it sends.
        /// </summary>
        public static void WriteMessage(Stream s, byte type, byte[] data, int packetSize)
        {
            int max = packetSize - 8, off = 0;
            byte id = 1;
            do
            {
                int n = Math.Min(max, data.Length - off);
                bool last = off + n >= data.Length;
                var p = new byte[n + 8];
                p[0] = type; p[1] = (byte)(last ? 1 : 0);
                p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
                p[6] = id++;
                Buffer.BlockCopy(data, off, p, 8, n);
                s.Write(p, 0, p.Length);
                off += n;
            } while (off < data.Length);
            s.Flush();
        }

        /// <summary>Pre-login answer: server version, and encryption not supported.</summary>
        public static byte[] PreLoginReply()
        {
            // Encryption is always declined and no thread id is given, whereas SQL Server can
            // offer or require encryption during pre-login.
            var options = new (byte token, byte[] data)[]
            {
                (0, new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }), // version 15.0.2000
                (1, new byte[] { 2 }),                      // ENCRYPT_NOT_SUP
                (2, new byte[] { 0 }),                      // instance: default
                (3, new byte[0]),                           // thread id
                (4, new byte[] { 0 }),                      // MARS off
            };
            var b = new List<byte>();
            int off = options.Length * 5 + 1;
            foreach (var o in options)
            {
                b.Add(o.token); b.Add((byte)(off >> 8)); b.Add((byte)off);
                b.Add((byte)(o.data.Length >> 8)); b.Add((byte)o.data.Length);
                off += o.data.Length;
            }
            b.Add(0xFF);
            foreach (var o in options) b.AddRange(o.data);
            return b.ToArray();
        }

        /// <summary>User, password, database and packet size from a LOGIN7 message.</summary>
        public static (string user, string password, string database, int packetSize) ReadLogin(byte[] m)
        {
            string Field(int at, bool password = false)
            {
                int off = BitConverter.ToUInt16(m, at), len = BitConverter.ToUInt16(m, at + 2) * 2;
                var b = new byte[len];
                Buffer.BlockCopy(m, off, b, 0, len);
                if (password)
                    for (int i = 0; i < len; i++) { int x = b[i] ^ 0xA5; b[i] = (byte)((x << 4 | x >> 4) & 0xFF); }
                return Encoding.Unicode.GetString(b);
            }
            return (Field(40), Field(44, true), Field(68), BitConverter.ToInt32(m, 8));
        }

        /// <summary>Skips the ALL_HEADERS block that TDS 7.2+ puts before a batch or an RPC.</summary>
        public static int SkipHeaders(byte[] m) => m.Length >= 4 ? BitConverter.ToInt32(m, 0) : 0;
    }

    /// <summary>Builds the tokens of one reply message.</summary>
    class TokenWriter
    {
        readonly MemoryStream ms = new MemoryStream();
        readonly BinaryWriter w;
        public TokenWriter() { w = new BinaryWriter(ms, Encoding.Unicode); }
        public byte[] ToArray() => ms.ToArray();

        void BVarChar(string s) { w.Write((byte)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }
        void UsVarChar(string s) { w.Write((ushort)s.Length); w.Write(Encoding.Unicode.GetBytes(s)); }

        void WithLength(byte token, Action<BinaryWriter> body)
        {
            var inner = new MemoryStream();
            body(new BinaryWriter(inner, Encoding.Unicode));
            w.Write(token); w.Write((ushort)inner.Length); w.Write(inner.ToArray());
        }

        public void EnvChange(byte type, string now, string before)
        {
            WithLength(0xE3, b =>
            {
                b.Write(type);
                b.Write((byte)now.Length); b.Write(Encoding.Unicode.GetBytes(now));
                b.Write((byte)before.Length); b.Write(Encoding.Unicode.GetBytes(before));
            });
        }

        public void EnvCollation()
        {
            WithLength(0xE3, b => { b.Write((byte)7); b.Write((byte)5); b.Write(Tds.Collation); b.Write((byte)0); });
        }

        public void LoginAck()
        {
            WithLength(0xAD, b =>
            {
                b.Write((byte)1);
                b.Write(new byte[] { 0x74, 0, 0, 4 });  // TDS 7.4
                const string name = "Microsoft SQL Server";
                b.Write((byte)name.Length); b.Write(Encoding.Unicode.GetBytes(name));
                b.Write(new byte[] { 15, 0, 0x07, 0xD0 });
            });
        }

        /// <summary>
        /// The server name is always "SqlServerStandIn", and the state and line number are always
        /// 1. SQL Server reports its own instance name and the line of the failing statement.
        /// </summary>
        public void Info(byte token, int number, byte severity, string message, string proc = "")
        {
            WithLength(token, b =>
            {
                b.Write(number); b.Write((byte)1); b.Write(severity);
                b.Write((ushort)message.Length); b.Write(Encoding.Unicode.GetBytes(message));
                const string server = "SqlServerStandIn";
                b.Write((byte)server.Length); b.Write(Encoding.Unicode.GetBytes(server));
                b.Write((byte)proc.Length); b.Write(Encoding.Unicode.GetBytes(proc));
                b.Write(1);
            });
        }

        public void Error(int number, string message) => Info(0xAA, number, 16, message);

        /// <summary>DONE (0xFD), DONEPROC (0xFE) or DONEINPROC (0xFF).</summary>
        public void Done(byte token, ushort status, ushort command, long count)
        {
            if (count >= 0) status |= 0x10;
            w.Write(token); w.Write(status); w.Write(command); w.Write(count < 0 ? 0L : count);
        }

        public void ReturnStatus(int value) { w.Write((byte)0x79); w.Write(value); }

        public void Result(ResultSet r)
        {
            w.Write((byte)0x81);
            w.Write((ushort)r.Columns.Count);
            foreach (var c in r.Columns)
            {
                // Each column goes out with user type 0 and the nullable flag set, whatever its
                // definition, whereas SQL Server reports each column's real nullability and flags.
                w.Write(0u);
                w.Write((ushort)(0x01 | 0x08)); // nullable, updatable unknown
                switch (c.Type)
                {
                    case SqlType.Int: w.Write((byte)0x26); w.Write((byte)c.Size); break;
                    case SqlType.Bit: w.Write((byte)0x68); w.Write((byte)1); break;
                    case SqlType.Float: w.Write((byte)0x6D); w.Write((byte)c.Size); break;
                    case SqlType.Decimal: w.Write((byte)0x6A); w.Write((byte)17); w.Write(c.Precision); w.Write(c.Scale); break;
                    case SqlType.DateTime: w.Write((byte)0x6F); w.Write((byte)8); break;
                    case SqlType.NVarChar:
                        w.Write((byte)0xE7); w.Write(c.Size < 0 ? (ushort)0xFFFF : (ushort)(c.Size * 2)); w.Write(Tds.Collation); break;
                    case SqlType.VarBinary: w.Write((byte)0xA5); w.Write(c.Size < 0 ? (ushort)0xFFFF : (ushort)c.Size); break;
                }
                BVarChar(c.Name);
            }
            foreach (var row in r.Rows)
            {
                w.Write((byte)0xD1);
                for (int i = 0; i < row.Length; i++) Value(r.Columns[i], row[i]);
            }
        }

        void Value(Column c, object v)
        {
            bool isNull = v == null || v is DBNull;
            switch (c.Type)
            {
                case SqlType.Int:
                    if (isNull) { w.Write((byte)0); break; }
                    long l = Convert.ToInt64(v);
                    w.Write((byte)c.Size);
                    if (c.Size == 1) w.Write((byte)l); else if (c.Size == 2) w.Write((short)l);
                    else if (c.Size == 4) w.Write((int)l); else w.Write(l);
                    break;
                case SqlType.Bit:
                    if (isNull) { w.Write((byte)0); break; }
                    w.Write((byte)1); w.Write((byte)(Convert.ToBoolean(v) ? 1 : 0));
                    break;
                case SqlType.Float:
                    if (isNull) { w.Write((byte)0); break; }
                    w.Write((byte)c.Size);
                    if (c.Size == 4) w.Write(Convert.ToSingle(v)); else w.Write(Convert.ToDouble(v));
                    break;
                case SqlType.Decimal:
                    if (isNull) { w.Write((byte)0); break; }
                    decimal d = Math.Round(Convert.ToDecimal(v), c.Scale, MidpointRounding.AwayFromZero);
                    var bits = decimal.GetBits(decimal.Truncate(Math.Abs(d) * Pow10(c.Scale)));
                    w.Write((byte)17); w.Write((byte)(d < 0 ? 0 : 1));
                    w.Write(bits[0]); w.Write(bits[1]); w.Write(bits[2]); w.Write(0);
                    break;
                case SqlType.DateTime:
                    if (isNull) { w.Write((byte)0); break; }
                    var t = (DateTime)v;
                    var day = new DateTime(1900, 1, 1);
                    w.Write((byte)8);
                    w.Write((int)(t.Date - day).TotalDays);
                    w.Write((uint)Math.Round((t - t.Date).Ticks * 300.0 / TimeSpan.TicksPerSecond));
                    break;
                case SqlType.NVarChar:
                    string s = isNull ? null : v.ToString();
                    if (s != null && c.Pad && s.Length < c.Size) s = s.PadRight(c.Size);
                    Bytes(c, s == null ? null : Encoding.Unicode.GetBytes(s));
                    break;
                case SqlType.VarBinary:
                    Bytes(c, isNull ? null : (byte[])v);
                    break;
            }
        }

        void Bytes(Column c, byte[] b)
        {
            if (c.Size >= 0)
            {
                if (b == null) w.Write((ushort)0xFFFF); else { w.Write((ushort)b.Length); w.Write(b); }
                return;
            }
            if (b == null) { w.Write(ulong.MaxValue); return; }   // PLP null
            w.Write((ulong)b.Length);
            if (b.Length > 0) { w.Write(b.Length); w.Write(b); }
            w.Write(0);
        }

        static decimal Pow10(int n) { decimal p = 1; for (int i = 0; i < n; i++) p *= 10; return p; }
    }

    /// <summary>Reads an RPC request: procedure name (or id) and its parameters.</summary>
    class RpcReader
    {
        readonly byte[] m;
        int p;
        public RpcReader(byte[] message) { m = message; p = Tds.SkipHeaders(m); }

        byte U8() => m[p++];
        ushort U16() { var v = BitConverter.ToUInt16(m, p); p += 2; return v; }
        int I32() { var v = BitConverter.ToInt32(m, p); p += 4; return v; }
        byte[] Take(int n) { var b = new byte[n]; Buffer.BlockCopy(m, p, b, 0, n); p += n; return b; }
        string Unicode(int chars) => Encoding.Unicode.GetString(Take(chars * 2));

        /// <summary>
        /// Only procedure id 10 is named. Any other id gives "sp_unknown", whereas SQL Server runs
        /// each well-known id, such as sp_prepexec, as its own procedure.
        /// </summary>
        public string ReadName()
        {
            ushort len = U16();
            string name = len == 0xFFFF ? (U16() == 10 ? "sp_executesql" : "sp_unknown") : Unicode(len);
            U16(); // option flags
            return name;
        }

        public bool More => p < m.Length && m[p] != 0x80 && m[p] != 0xFF && m[p] != 0xFE;

        /// <summary>One parameter: name (with @), value as long/double/decimal/string/DateTime/bool/byte[]/null.</summary>
        public (string name, object value, bool output) ReadParam()
        {
            string name = Unicode(U8());
            byte status = U8();
            if (name.Length > 0 && name[0] != '@') name = "@" + name;
            byte type = U8();
            object v;
            switch (type)
            {
                case 0x1F: v = null; break;
                case 0x30: v = (long)U8(); break;
                case 0x32: v = U8() != 0; break;
                case 0x34: v = (long)(short)U16(); break;
                case 0x38: v = (long)I32(); break;
                case 0x7F: v = BitConverter.ToInt64(Take(8), 0); break;
                case 0x3B: v = (double)BitConverter.ToSingle(Take(4), 0); break;
                case 0x3E: v = BitConverter.ToDouble(Take(8), 0); break;
                case 0x3D: v = DateTimeValue(8); break;
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                {
                    U8(); int len = U8();
                    if (len == 0) { v = null; break; }
                    if (type == 0x26) v = len == 1 ? m[p] : len == 2 ? BitConverter.ToInt16(m, p) : len == 4 ? BitConverter.ToInt32(m, p) : BitConverter.ToInt64(m, p);
                    else if (type == 0x68) v = m[p] != 0;
                    else if (type == 0x6D) v = len == 4 ? BitConverter.ToSingle(m, p) : BitConverter.ToDouble(m, p);
                    else if (type == 0x6E) v = len == 4 ? BitConverter.ToInt32(m, p) / 10000m : (((long)BitConverter.ToInt32(m, p) << 32) | BitConverter.ToUInt32(m, p + 4)) / 10000m;
                    else if (type == 0x6F) { int save = p; v = DateTimeValue(len); p = save; }
                    else v = new Guid(Take(16)).ToString();
                    if (type != 0x24) p += len;
                    if (v is byte || v is short || v is int) v = Convert.ToInt64(v);
                    if (v is float f) v = (double)f;
                    break;
                }
                case 0x6A: case 0x6C:
                {
                    U8(); U8(); byte scale = U8(); int len = U8();
                    if (len == 0) { v = null; break; }
                    bool positive = U8() == 1;
                    var mag = Take(len - 1);
                    var full = new byte[16]; Buffer.BlockCopy(mag, 0, full, 0, Math.Min(12, mag.Length));
                    var d = new decimal(BitConverter.ToInt32(full, 0), BitConverter.ToInt32(full, 4), BitConverter.ToInt32(full, 8), !positive, scale);
                    v = d;
                    break;
                }
                case 0x28: { int len = U8(); v = len == 0 ? null : new DateTime(1, 1, 1).AddDays(m[p] | m[p + 1] << 8 | m[p + 2] << 16); p += len; break; }
                case 0x2A:
                {
                    byte scale = U8(); int len = U8();
                    if (len == 0) { v = null; break; }
                    var tb = new byte[8]; Buffer.BlockCopy(m, p, tb, 0, len - 3);
                    long ticks = BitConverter.ToInt64(tb, 0);
                    for (int i = scale; i < 7; i++) ticks *= 10;
                    int days = m[p + len - 3] | m[p + len - 2] << 8 | m[p + len - 1] << 16;
                    v = new DateTime(1, 1, 1).AddDays(days).AddTicks(ticks);
                    p += len;
                    break;
                }
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                {
                    ushort max = U16();
                    bool unicode = type == 0xE7 || type == 0xEF, binary = type == 0xA5 || type == 0xAD;
                    if (!binary) Take(5);
                    byte[] data;
                    if (max == 0xFFFF) data = Plp();
                    else { ushort len = U16(); data = len == 0xFFFF ? null : Take(len); }
                    v = data == null ? null : binary ? data : (object)(unicode ? Encoding.Unicode.GetString(data) : Encoding.Latin1.GetString(data));
                    break;
                }
                case 0x63: case 0x23:
                {
                    I32(); Take(5); int len = I32();
                    v = len < 0 ? null : type == 0x63 ? Encoding.Unicode.GetString(Take(len)) : Encoding.Latin1.GetString(Take(len));
                    break;
                }
                // Parameter types not listed above are refused with an error, whereas SQL Server
                // reads every valid TDS parameter type.
                default: throw new TSqlError(8016, "The stand-in does not read parameter type 0x" + type.ToString("X2") + " (" + name + ").");
            }
            return (name, (status & 2) != 0 ? RpcDefault.Value : v, (status & 1) != 0);
        }

        object DateTimeValue(int len)
        {
            var day = new DateTime(1900, 1, 1);
            if (len == 4) { var d = day.AddDays(U16()).AddMinutes(U16()); return d; }
            int days = I32(); uint ticks = (uint)I32();
            return day.AddDays(days).AddTicks((long)Math.Round(ticks * (double)TimeSpan.TicksPerSecond / 300));
        }

        byte[] Plp()
        {
            ulong total = BitConverter.ToUInt64(m, p); p += 8;
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            while (true)
            {
                int chunk = I32();
                if (chunk == 0) break;
                ms.Write(Take(chunk));
            }
            return ms.ToArray();
        }
    }
}
