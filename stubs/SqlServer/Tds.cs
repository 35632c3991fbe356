// Stand-in for Microsoft SQL Server: the TDS 7.x side of one client connection (PRELOGIN without
// encryption, LOGIN7, SQL batches, RPC sp_executesql with typed parameters, bulk load, transaction
// manager requests, attention) and the SQL Server data types as they travel on the wire.
using System.Globalization;
using System.Net.Sockets;
using System.Text;

sealed class Session
{
    readonly TcpClient client;
    readonly NetworkStream ns;
    readonly Server server;
    public Engine Db;
    int packetSize = 4096;
    public bool FmtOnly, Browse;
    public object Identity;          // @@IDENTITY of this session (null = NULL)
    public string BulkTable;         // target named by the last "insert bulk"
    public bool BulkKeepNulls;
    public string LastError;
    int nextPacketSize;

    public Session(TcpClient c, Server s) { client = c; ns = c?.GetStream(); server = s; }

    public void Run()
    {
        try
        {
            while (true)
            {
                var msg = ReadMessage(out byte type);
                if (msg == null) return;
                var o = new Out();
                try
                {
                    switch (type)
                    {
                        case 0x12: Prelogin(o); break;
                        case 0x10: Login(msg, o); break;
                        case 0x01: Db.ExecuteBatch(this, Encoding.Unicode.GetString(msg, SkipHeaders(msg), msg.Length - SkipHeaders(msg)), null, o, false); break;
                        case 0x03: Rpc(msg, o); break;
                        case 0x07: Bulk(msg, o); break;
                        case 0x0E: Transaction(msg, o); break;
                        // An attention gets a DONE with the attention bit, but nothing is
                        // cancelled, because each message is handled to completion before the next
                        // one is read; SQL Server instead stops the running request.
                        case 0x06: o.Done(0xFD, 0x20, 0, 0); break;
                        default: throw new SqlErr(50000, $"Unsupported TDS packet type 0x{type:X2}.");
                    }
                }
                catch (Exception e) when (type != 0x12 && type != 0x10)
                {
                    Console.Error.WriteLine("request error: " + e.Message);
                    o = new Out();
                    o.Error((e as SqlErr)?.Number ?? 50000, e.Message);
                    o.Done(0xFD, 2, 0, 0);
                }
                if (type != 0x12) o.Finish();
                Send(0x04, o.ToArray());
                if (nextPacketSize > 0) { packetSize = nextPacketSize; nextPacketSize = 0; }
            }
        }
        catch (IOException) { }
        catch (Exception e) { Console.Error.WriteLine("session: " + e); }
        finally { client.Close(); }
    }

    byte[] ReadMessage(out byte type)
    {
        var ms = new MemoryStream();
        var h = new byte[8];
        type = 0;
        while (true)
        {
            if (!ReadFull(h)) return null;
            type = h[0];
            int len = (h[2] << 8) | h[3];
            var body = new byte[len - 8];
            if (!ReadFull(body)) return null;
            ms.Write(body);
            if ((h[1] & 1) != 0) return ms.ToArray();
        }
    }

    bool ReadFull(byte[] b)
    {
        for (int n = 0; n < b.Length;)
        {
            int r = ns.Read(b, n, b.Length - n);
            if (r <= 0) return false;
            n += r;
        }
        return true;
    }

    void Send(byte type, byte[] data)
    {
        int max = packetSize - 8, id = 1;
        for (int off = 0; off < data.Length || off == 0; off += max)
        {
            int n = Math.Min(max, data.Length - off);
            var p = new byte[n + 8];
            p[0] = type; p[1] = (byte)(off + n >= data.Length ? 1 : 0);
            // The SPID in each packet header is fixed at 51, while SQL Server puts the session's
            // own ID there.
            p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8); p[5] = 51; p[6] = (byte)id++;
            Array.Copy(data, off, p, 8, n);
            ns.Write(p);
            if (data.Length == 0) break;
        }
    }

    // ALL_HEADERS (TDS 7.2+) come first in batches, RPCs and transaction requests.
    static int SkipHeaders(byte[] m) => m.Length >= 4 ? (int)BitConverter.ToUInt32(m, 0) : 0;

    /// <summary>
    /// The client's PRELOGIN options are not read, and encryption is always answered as not
    /// supported, so TLS is never negotiated; SQL Server can encrypt the login or the whole
    /// connection.
    /// </summary>
    void Prelogin(Out o)
    {
        // VERSION 15.0.2000, ENCRYPTION = NOT_SUP (2), INSTOPT ok, THREADID, MARS off
        byte[][] opts = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
        int off = opts.Length * 5 + 1;
        for (int i = 0; i < opts.Length; i++) { o.U8(i); o.U8(off >> 8); o.U8(off); o.U8(0); o.U8(opts[i].Length); off += opts[i].Length; }
        o.U8(0xFF);
        foreach (var b in opts) o.Bytes(b);
    }

    /// <summary>
    /// No user name, password or integrated-security data is read, so credentials never decide
    /// whether the login succeeds; SQL Server authenticates the login and rejects bad credentials.
    /// </summary>
    void Login(byte[] m, Out o)
    {
        uint version = BitConverter.ToUInt32(m, 4);
        int size = (int)BitConverter.ToUInt32(m, 8);
        string Str(int at) => Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, at), BitConverter.ToUInt16(m, at + 2) * 2);
        string database = Str(68), attach = Str(82);
        (Db, string name) = server.Open(database, attach);
        o.EnvChange(1, name, "master");
        // Collation and language are fixed values here, whereas SQL Server reports those
        // configured for the server, database and login.
        o.EnvChange(7, Wire.Collation, new byte[0]);
        o.EnvChange(2, "us_english", "");
        // LOGINACK: interface SQL_TSQL, TDS version (big-endian), program name, server version
        uint tds = version >= 0x74000004 ? 0x74000004u : version >= 0x730B0003 ? 0x730B0003u : 0x72090002u;
        var ack = new Out();
        ack.U8(1); ack.U8((int)(tds >> 24)); ack.U8((int)(tds >> 16)); ack.U8((int)(tds >> 8)); ack.U8((int)tds);
        ack.BVar("Microsoft SQL Server"); ack.U8(15); ack.U8(0); ack.U8(0x07); ack.U8(0xD0);
        o.U8(0xAD); o.U16(ack.Length); o.Bytes(ack.ToArray());
        if (size >= 512 && size <= 32767) { o.EnvChange(4, size.ToString(), packetSize.ToString()); nextPacketSize = size; }
        // The feature extension is acknowledged with an empty list, so every requested feature
        // counts as declined; SQL Server can accept features such as session recovery.
        if ((m[27] & 0x10) != 0) { o.U8(0xAE); o.U8(0xFF); }   // FEATUREEXTACK, nothing acknowledged
        o.Done(0xFD, 0, 0, 0);
    }

    void Rpc(byte[] m, Out o)
    {
        var r = new Rd(m, SkipHeaders(m));
        while (!r.End)
        {
            int nameLen = r.U16();
            // Among procedures named by ID, only ID 10 is recognized; SQL Server also accepts the
            // other special procedure IDs, such as sp_prepare and sp_execute.
            string proc = nameLen == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "?") : r.Ucs2(nameLen);
            r.U16();
            var ps = new List<(string, object)>();
            while (!r.End && r.Peek != 0x80 && r.Peek != 0xFF && r.Peek != 0xFE)
            {
                string pn = r.Ucs2(r.U8());
                // The parameter status flags are read and ignored, and no RETURNVALUE token is
                // sent, so output parameters come back unchanged; SQL Server returns their values.
                r.U8();
                var t = Wire.ReadTypeInfo(r);
                ps.Add((pn, Wire.ReadValue(r, t)));
            }
            if (!r.End) r.U8();
            if (proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) && ps.Count > 0)
            {
                var prms = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                for (int i = 2; i < ps.Count; i++) prms[ps[i].Item1] = ps[i].Item2;
                bool ok = Db.ExecuteBatch(this, ps[0].Item2 as string ?? "", prms, o, true);
                o.U8(0x79); o.I32(ok ? 0 : -6);
                o.Done(0xFE, ok ? 0 : 2, 0, 0);
            }
            else
            {
                // Any other procedure name fails with error 2812, while SQL Server runs any stored
                // procedure that exists in the database.
                o.Error(2812, $"Could not find stored procedure '{proc}'.");
                o.Done(0xFE, 2, 0, 0);
            }
        }
    }

    void Bulk(byte[] m, Out o)
    {
        var r = new Rd(m, 0);
        var cols = new List<(string, ColType)>();
        var rows = new List<object[]>();
        while (!r.End)
        {
            int tok = r.U8();
            if (tok == 0x81)
            {
                int n = r.U16();
                for (int i = 0; i < n; i++) { r.U32(); r.U16(); var t = Wire.ReadTypeInfo(r); cols.Add((r.Ucs2(r.U8()), t)); }
            }
            else if (tok == 0xD1)
            {
                var row = new object[cols.Count];
                for (int i = 0; i < cols.Count; i++) row[i] = Wire.ReadValue(r, cols[i].Item2);
                rows.Add(row);
            }
            else break;   // DONE
        }
        Db.BulkInsert(this, BulkTable, cols.Select(c => c.Item1).ToList(), rows, o);
        BulkTable = null;
    }

    void Transaction(byte[] m, Out o)
    {
        var r = new Rd(m, SkipHeaders(m));
        int req = r.U16();
        // Every transaction gets the same descriptor, and the isolation level and name sent with a
        // begin request are not read; SQL Server issues a distinct descriptor and applies the
        // requested isolation level.
        var desc = new byte[8]; desc[0] = 1;
        try
        {
            switch (req)
            {
                case 5: Db.Tran("BEGIN"); o.EnvChange(8, desc, new byte[0]); break;
                case 7: Db.Tran("COMMIT"); o.EnvChange(9, new byte[0], desc); break;
                case 8: Db.Tran("ROLLBACK"); o.EnvChange(10, new byte[0], desc); break;
                // Save-transaction, promote and distributed-transaction requests fail here,
                // whereas SQL Server supports them.
                default: throw new SqlErr(50000, $"Transaction request {req} is not supported.");
            }
            o.Done(0xFD, 0, 0, 0);
        }
        catch (SqlErr e) { o.Error(e.Number, e.Message); o.Done(0xFD, 2, 0, 0); }
    }
}

sealed class SqlErr : Exception
{
    public readonly int Number;
    public SqlErr(int number, string message) : base(message) { Number = number; }
}

// Response token stream.
sealed class Out
{
    MemoryStream ms = new();
    int lastDone = -1;
    public int Length => (int)ms.Length;
    public byte[] ToArray() => ms.ToArray();
    public void U8(int v) => ms.WriteByte((byte)v);
    public void U16(int v) { U8(v); U8(v >> 8); }
    public void I32(int v) { U16(v); U16(v >> 16); }
    public void U32(uint v) => I32((int)v);
    public void I64(long v) { I32((int)v); I32((int)(v >> 32)); }
    public void Bytes(byte[] b) => ms.Write(b);
    public void BVar(string s) { U8(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    public void UsVar(string s) { U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

    // DONE / DONEPROC / DONEINPROC; DONE_MORE is set on each and cleared on the last by Finish.
    public void Done(int token, int status, int curCmd, long count)
    {
        U8(token); lastDone = (int)ms.Length; U16(status | 1); U16(curCmd); I64(count);
    }

    public void Finish()
    {
        if (lastDone < 0) Done(0xFD, 0, 0, 0);
        var b = ms.GetBuffer();
        b[lastDone] &= 0xFE;
    }

    public void Error(int number, string msg, int cls = 16)
    {
        var e = new Out();
        e.I32(number); e.U8(1); e.U8(cls); e.UsVar(msg); e.BVar(Environment.MachineName.ToUpperInvariant()); e.BVar(""); e.I32(1);
        U8(0xAA); U16(e.Length); Bytes(e.ToArray());
    }

    public void EnvChange(int type, string nv, string ov)
    {
        var e = new Out(); e.U8(type); e.BVar(nv); e.BVar(ov);
        U8(0xE3); U16(e.Length); Bytes(e.ToArray());
    }

    public void EnvChange(int type, byte[] nv, byte[] ov)
    {
        var e = new Out(); e.U8(type); e.U8(nv.Length); e.Bytes(nv); e.U8(ov.Length); e.Bytes(ov);
        U8(0xE3); U16(e.Length); Bytes(e.ToArray());
    }

    // COLMETADATA, then in browse mode (SET NO_BROWSETABLE ON) TABNAME and COLINFO for the key probe.
    public void Columns(IList<ResultCol> cols, bool browse)
    {
        U8(0x81); U16(cols.Count);
        foreach (var c in cols)
        {
            I32(0);
            U8((c.Nullable ? 1 : 0) | (c.Identity ? 0x10 : c.Table != null ? 0x08 : 0)); U8(0);
            c.Type.WriteTypeInfo(this);
            BVar(c.Name);
        }
        if (!browse) return;
        var tables = cols.Where(c => c.Table != null).Select(c => c.Table).Distinct(StringComparer.OrdinalIgnoreCase).ToList();
        var t = new Out();
        foreach (var name in tables) { t.U8(1); t.UsVar(name); }
        U8(0xA4); U16(t.Length); Bytes(t.ToArray());
        var ci = new Out();
        for (int i = 0; i < cols.Count; i++)
        {
            var c = cols[i];
            int tn = c.Table == null ? 0 : tables.FindIndex(x => x.Equals(c.Table, StringComparison.OrdinalIgnoreCase)) + 1;
            bool diff = c.Origin != null && c.Origin != c.Name;
            ci.U8(i + 1); ci.U8(tn); ci.U8((tn == 0 ? 0x04 : 0) | (c.Key ? 0x08 : 0) | (diff ? 0x20 : 0));
            if (diff) ci.BVar(c.Origin);
        }
        U8(0xA5); U16(ci.Length); Bytes(ci.ToArray());
    }

    public void Row(IList<ResultCol> cols, object[] values)
    {
        U8(0xD1);
        for (int i = 0; i < cols.Count; i++) cols[i].Type.WriteValue(this, values[i]);
    }
}

sealed class ResultCol
{
    public string Name, Table, Origin;
    public ColType Type;
    public bool Nullable = true, Identity, Key;
}

sealed class Rd
{
    readonly byte[] b; int p;
    public Rd(byte[] data, int pos) { b = data; p = pos; }
    public bool End => p >= b.Length;
    public int Peek => b[p];
    public int U8() => b[p++];
    public int U16() { int v = BitConverter.ToUInt16(b, p); p += 2; return v; }
    public uint U32() { uint v = BitConverter.ToUInt32(b, p); p += 4; return v; }
    public ulong U64() { ulong v = BitConverter.ToUInt64(b, p); p += 8; return v; }
    public byte[] Take(int n) { var r = new byte[n]; Array.Copy(b, p, r, 0, n); p += n; return r; }
    public string Ucs2(int chars) => Encoding.Unicode.GetString(Take(chars * 2));
}

enum Kind { TinyInt, SmallInt, Int, BigInt, Bit, Real, Float, Decimal, Money, DateTime, DateTime2, Date, Time, DateTimeOffset, Guid, NVarChar, NChar, VarChar, Char, VarBinary, Binary, Null }

// A SQL Server type: what a declared column type means, how it is described and encoded in TDS.
sealed class ColType
{
    public Kind Kind;
    public int Len;            // characters for text, bytes for binary; -1 = MAX
    public int Prec = 18, Scale;
    public int WireType = -1, WireLen; // as read from a client: TDS type byte and its length field
    public bool NotNull;

    public ColType(Kind k, int len = 0) { Kind = k; Len = len; if (k == Kind.Time || k == Kind.DateTime2 || k == Kind.DateTimeOffset) Scale = 7; }

    public bool IsText => Kind is Kind.NVarChar or Kind.NChar or Kind.VarChar or Kind.Char;

    // From a declared type such as "nvarchar(50)", "time(7)", "decimal(18,2)", "[real]".
    public static ColType FromDecl(string decl)
    {
        if (string.IsNullOrWhiteSpace(decl)) return null;
        string d = decl.ToLowerInvariant().Replace("[", "").Replace("]", "").Replace("\"", "").Trim();
        string name = d, arg = null;
        int lp = d.IndexOf('(');
        if (lp >= 0) { name = d[..lp].Trim(); arg = d[(lp + 1)..].TrimEnd(')', ' '); }
        var args = arg?.Split(',').Select(a => a.Trim()).ToArray() ?? new string[0];
        int A(int i, int def) => i < args.Length ? (args[i] == "max" ? -1 : int.TryParse(args[i], out int v) ? v : def) : def;
        switch (name)
        {
            // Names such as "integer", "boolean", "double" and "blob" are accepted here, although
            // T-SQL has no boolean or blob type and rejects them.
            case "int": case "integer": return new ColType(Kind.Int);
            case "bigint": return new ColType(Kind.BigInt);
            case "smallint": return new ColType(Kind.SmallInt);
            case "tinyint": return new ColType(Kind.TinyInt);
            case "bit": case "boolean": return new ColType(Kind.Bit);
            case "real": return new ColType(Kind.Real);
            case "float": return new ColType(A(0, 53) <= 24 ? Kind.Real : Kind.Float);
            case "double": case "double precision": return new ColType(Kind.Float);
            case "decimal": case "numeric": case "dec": return new ColType(Kind.Decimal) { Prec = A(0, 18), Scale = A(1, 0) };
            // Smallmoney and smalldatetime become the 8-byte money and datetime types, so their
            // smaller ranges and smalldatetime's minute precision are lost; SQL Server keeps them
            // as separate types.
            case "money": case "smallmoney": return new ColType(Kind.Money);
            case "datetime": case "smalldatetime": return new ColType(Kind.DateTime);
            case "datetime2": return new ColType(Kind.DateTime2) { Scale = A(0, 7) };
            // A declared datetimeoffset becomes datetime2, so the column keeps no time-zone
            // offset, unlike SQL Server.
            case "datetimeoffset": return new ColType(Kind.DateTime2) { Scale = A(0, 7) };
            case "date": return new ColType(Kind.Date);
            case "time": return new ColType(Kind.Time) { Scale = A(0, 7) };
            case "uniqueidentifier": return new ColType(Kind.Guid);
            case "nvarchar": case "national varchar": return new ColType(Kind.NVarChar, A(0, 4000));
            case "nchar": return new ColType(Kind.NChar, A(0, 1));
            case "varchar": return new ColType(Kind.VarChar, A(0, 8000));
            case "char": return new ColType(Kind.Char, A(0, 1));
            case "sysname": return new ColType(Kind.NVarChar, 128);
            // Ntext and xml become nvarchar(max), and text becomes varchar(max); SQL Server keeps
            // these as separate types and validates xml.
            case "ntext": case "xml": return new ColType(Kind.NVarChar, -1);
            case "text": return new ColType(Kind.VarChar, -1);
            case "varbinary": return new ColType(Kind.VarBinary, A(0, 8000));
            case "binary": return new ColType(Kind.Binary, A(0, 1));
            case "image": case "blob": return new ColType(Kind.VarBinary, -1);
            // Rowversion is plain binary(8) here, with no value generated on insert or update,
            // unlike SQL Server.
            case "timestamp": case "rowversion": return new ColType(Kind.Binary, 8);
            default: return null;
        }
    }

    // Text of the type as T-SQL declares it.
    public string Decl => Kind switch
    {
        Kind.NVarChar or Kind.NChar or Kind.VarChar or Kind.Char or Kind.VarBinary or Kind.Binary =>
            Kind.ToString().ToLowerInvariant() + "(" + (Len < 0 ? "max" : Len.ToString()) + ")",
        Kind.Decimal => $"decimal({Prec},{Scale})",
        Kind.Time or Kind.DateTime2 => Kind.ToString().ToLowerInvariant() + $"({Scale})",
        Kind.Guid => "uniqueidentifier",
        _ => Kind.ToString().ToLowerInvariant(),
    };

    static int DecLen(int prec) => prec <= 9 ? 5 : prec <= 19 ? 9 : prec <= 28 ? 13 : 17;
    static int TimeLen(int scale) => scale <= 2 ? 3 : scale <= 4 ? 4 : 5;

    public void WriteTypeInfo(Out o)
    {
        if (FixedCode != 0) { o.U8(FixedCode); return; }
        switch (Kind)
        {
            case Kind.TinyInt: o.U8(0x26); o.U8(1); break;
            case Kind.SmallInt: o.U8(0x26); o.U8(2); break;
            case Kind.Int: o.U8(0x26); o.U8(4); break;
            case Kind.BigInt: o.U8(0x26); o.U8(8); break;
            case Kind.Bit: o.U8(0x68); o.U8(1); break;
            case Kind.Real: o.U8(0x6D); o.U8(4); break;
            case Kind.Float: o.U8(0x6D); o.U8(8); break;
            case Kind.Money: o.U8(0x6E); o.U8(8); break;
            case Kind.Decimal: o.U8(0x6A); o.U8(DecLen(Prec)); o.U8(Prec); o.U8(Scale); break;
            case Kind.DateTime: o.U8(0x6F); o.U8(8); break;
            case Kind.Date: o.U8(0x28); break;
            case Kind.Time: o.U8(0x29); o.U8(Scale); break;
            case Kind.DateTime2: case Kind.DateTimeOffset: o.U8(0x2A); o.U8(Scale); break;
            case Kind.Guid: o.U8(0x24); o.U8(16); break;
            case Kind.NVarChar: o.U8(0xE7); o.U16(Len < 0 ? 0xFFFF : Len * 2); o.Bytes(Wire.Collation); break;
            case Kind.NChar: o.U8(0xEF); o.U16(Len * 2); o.Bytes(Wire.Collation); break;
            case Kind.VarChar: o.U8(0xA7); o.U16(Len < 0 ? 0xFFFF : Len); o.Bytes(Wire.Collation); break;
            case Kind.Char: o.U8(0xAF); o.U16(Len); o.Bytes(Wire.Collation); break;
            case Kind.VarBinary: o.U8(0xA5); o.U16(Len < 0 ? 0xFFFF : Len); break;
            case Kind.Binary: o.U8(0xAD); o.U16(Len); break;
            default: o.U8(0x26); o.U8(4); break;
        }
    }

    // Writes a value as stored in SQLite (long, double, string, byte[] or null) in this type.
    public void WriteValue(Out o, object v)
    {
        if (IsText)
        {
            string s = Conv.ToText(v);
            if (s != null && (Kind == Kind.NChar || Kind == Kind.Char) && s.Length < Len) s = s.PadRight(Len);
            WriteBytes(o, s == null ? null : (Kind is Kind.NVarChar or Kind.NChar ? Encoding.Unicode : Wire.Ansi).GetBytes(s));
            return;
        }
        if (Kind is Kind.VarBinary or Kind.Binary) { WriteBytes(o, v as byte[] ?? (v is string str ? Encoding.UTF8.GetBytes(str) : null)); return; }
        byte[] b = null;
        switch (Kind)
        {
            case Kind.TinyInt: case Kind.SmallInt: case Kind.Int: case Kind.BigInt:
                if (Conv.TryLong(v, out long l)) b = BitConverter.GetBytes(l)[..(Kind == Kind.TinyInt ? 1 : Kind == Kind.SmallInt ? 2 : Kind == Kind.Int ? 4 : 8)];
                break;
            case Kind.Bit:
                if (Conv.TryBool(v, out bool bit)) b = new[] { (byte)(bit ? 1 : 0) };
                break;
            case Kind.Real:
                if (Conv.TryDouble(v, out double f)) b = BitConverter.GetBytes((float)f);
                break;
            case Kind.Float:
                if (Conv.TryDouble(v, out double d)) b = BitConverter.GetBytes(d);
                break;
            case Kind.Money:
                if (Conv.TryDecimal(v, out decimal money))
                {
                    long x = (long)Math.Round(money * 10000m);
                    b = BitConverter.GetBytes((int)(x >> 32)).Concat(BitConverter.GetBytes((int)x)).ToArray();
                }
                break;
            case Kind.Decimal:
                if (Conv.TryDecimal(v, out decimal m))
                {
                    m = Math.Round(m, Scale);
                    var mag = System.Numerics.BigInteger.Abs(new System.Numerics.BigInteger(m * (decimal)Math.Pow(10, Scale))).ToByteArray();
                    b = new byte[DecLen(Prec)];
                    b[0] = (byte)(m < 0 ? 0 : 1);
                    Array.Copy(mag, 0, b, 1, Math.Min(mag.Length, b.Length - 1));
                }
                break;
            case Kind.DateTime:
                if (Conv.TryDate(v, out DateTime t))
                {
                    var (days, ticks) = Conv.ToDateTimeParts(t);
                    b = BitConverter.GetBytes(days).Concat(BitConverter.GetBytes(ticks)).ToArray();
                }
                break;
            case Kind.Date:
                if (Conv.TryDate(v, out DateTime date)) b = BitConverter.GetBytes((int)(date.Date - DateTime.MinValue).TotalDays)[..3];
                break;
            case Kind.Time:
                if (Conv.TryTime(v, out TimeSpan ts)) b = Time(ts);
                break;
            case Kind.DateTime2: case Kind.DateTimeOffset:
                if (Conv.TryDate(v, out DateTime dt2)) b = Time(dt2.TimeOfDay).Concat(BitConverter.GetBytes((int)(dt2.Date - DateTime.MinValue).TotalDays)[..3]).ToArray();
                break;
            case Kind.Guid:
                if (Conv.TryGuid(v, out Guid g)) b = g.ToByteArray();
                break;
        }
        if (FixedCode != 0) o.Bytes(b ?? new byte[FixedSize]);
        else if (b == null) o.U8(0);
        else { o.U8(b.Length); o.Bytes(b); }
    }

    // A NOT NULL column of a fixed-size type travels as SQL Server sends it: INT4, BIT, FLT4, ...
    // without a length byte (SqlClient reads such columns by their non-nullable type).
    int FixedCode => !NotNull ? 0 : Kind switch
    {
        Kind.TinyInt => 0x30, Kind.SmallInt => 0x34, Kind.Int => 0x38, Kind.BigInt => 0x7F, Kind.Bit => 0x32,
        Kind.Real => 0x3B, Kind.Float => 0x3E, Kind.DateTime => 0x3D, Kind.Money => 0x3C, _ => 0,
    };

    int FixedSize => Kind switch { Kind.TinyInt or Kind.Bit => 1, Kind.SmallInt => 2, Kind.Int or Kind.Real => 4, _ => 8 };

    byte[] Time(TimeSpan ts) => BitConverter.GetBytes(ts.Ticks / (long)Math.Pow(10, 7 - Scale))[..TimeLen(Scale)];

    void WriteBytes(Out o, byte[] data)
    {
        if (Len < 0)
        {
            if (data == null) { o.I64(-1); return; }
            o.I64(data.Length);
            if (data.Length > 0) { o.I32(data.Length); o.Bytes(data); }
            o.I32(0);
        }
        else if (data == null) o.U16(0xFFFF);
        else { o.U16(data.Length); o.Bytes(data); }
    }
}

static class Wire
{
    public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };   // SQL_Latin1_General_CP1_CI_AS
    static Encoding ansi;
    public static Encoding Ansi => ansi ??= Encoding.GetEncoding(1252);

    // TYPE_INFO of a parameter or a bulk-load column as a client sends it.
    public static ColType ReadTypeInfo(Rd r)
    {
        int tds = r.U8();
        ColType t;
        switch (tds)
        {
            case 0x1F: t = new ColType(Kind.Null); break;
            case 0x30: t = new ColType(Kind.TinyInt) { WireLen = 1 }; break;
            case 0x34: t = new ColType(Kind.SmallInt) { WireLen = 2 }; break;
            case 0x38: t = new ColType(Kind.Int) { WireLen = 4 }; break;
            case 0x7F: t = new ColType(Kind.BigInt) { WireLen = 8 }; break;
            case 0x32: t = new ColType(Kind.Bit) { WireLen = 1 }; break;
            case 0x3B: t = new ColType(Kind.Real) { WireLen = 4 }; break;
            case 0x3E: t = new ColType(Kind.Float) { WireLen = 8 }; break;
            case 0x3D: t = new ColType(Kind.DateTime) { WireLen = 8 }; break;
            case 0x3A: t = new ColType(Kind.DateTime) { WireLen = 4 }; break;
            case 0x3C: t = new ColType(Kind.Money) { WireLen = 8 }; break;
            case 0x7A: t = new ColType(Kind.Money) { WireLen = 4 }; break;
            case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                {
                    int n = r.U8();
                    Kind k = tds switch
                    {
                        0x26 => n == 1 ? Kind.TinyInt : n == 2 ? Kind.SmallInt : n == 4 ? Kind.Int : Kind.BigInt,
                        0x68 => Kind.Bit, 0x6D => n == 4 ? Kind.Real : Kind.Float, 0x6E => Kind.Money,
                        0x6F => Kind.DateTime, _ => Kind.Guid,
                    };
                    t = new ColType(k) { WireLen = n };
                    break;
                }
            case 0x6A: case 0x6C: case 0x37: case 0x3F:
                t = new ColType(Kind.Decimal) { WireLen = r.U8() }; t.Prec = r.U8(); t.Scale = r.U8(); break;
            case 0x28: t = new ColType(Kind.Date); break;
            case 0x29: t = new ColType(Kind.Time) { Scale = r.U8() }; break;
            case 0x2A: t = new ColType(Kind.DateTime2) { Scale = r.U8() }; break;
            case 0x2B: t = new ColType(Kind.DateTimeOffset) { Scale = r.U8() }; break;
            case 0xE7: case 0xEF: case 0xA7: case 0xAF:
                {
                    int n = r.U16(); r.Take(5);
                    Kind k = tds == 0xE7 ? Kind.NVarChar : tds == 0xEF ? Kind.NChar : tds == 0xA7 ? Kind.VarChar : Kind.Char;
                    t = new ColType(k, n == 0xFFFF ? -1 : n) { WireLen = n };
                    break;
                }
            case 0xA5: case 0xAD:
                { int n = r.U16(); t = new ColType(tds == 0xA5 ? Kind.VarBinary : Kind.Binary, n == 0xFFFF ? -1 : n) { WireLen = n }; break; }
            case 0x63: case 0x23:
                t = new ColType(tds == 0x63 ? Kind.NVarChar : Kind.VarChar, -2) { WireLen = (int)r.U32() }; r.Take(5); break;
            case 0x22: t = new ColType(Kind.VarBinary, -2) { WireLen = (int)r.U32() }; break;
            case 0xF1:
                if (r.U8() != 0) { r.Ucs2(r.U8()); r.Ucs2(r.U8()); r.Ucs2(r.U16()); }
                t = new ColType(Kind.NVarChar, -1) { WireLen = 0xFFFF }; break;
            // Types such as sql_variant, CLR user-defined types and table-valued parameters fail
            // with error 50000, while SQL Server accepts them.
            default: throw new SqlErr(50000, $"TDS type 0x{tds:X2} is not supported by the stand-in.");
        }
        t.WireType = tds;
        return t;
    }

    static bool Fixed(int tds) => tds is 0x30 or 0x34 or 0x38 or 0x7F or 0x32 or 0x3B or 0x3E or 0x3D or 0x3A or 0x3C or 0x7A;

    // A value as a client sends it, as a .NET value (null for NULL).
    public static object ReadValue(Rd r, ColType t)
    {
        if (t.Kind == Kind.Null) return null;
        byte[] b;
        if (Fixed(t.WireType)) b = r.Take(t.WireLen);
        else if (t.Len == -1)
        {
            ulong total = r.U64();
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            for (uint n; (n = r.U32()) != 0;) ms.Write(r.Take((int)n));
            b = ms.ToArray();
        }
        else if (t.Len == -2)
        {
            uint n = r.U32();
            if (n == uint.MaxValue) return null;
            b = r.Take((int)n);
        }
        else if (t.WireType is 0xE7 or 0xEF or 0xA7 or 0xAF or 0xA5 or 0xAD)
        {
            int n = r.U16();
            if (n == 0xFFFF) return null;
            b = r.Take(n);
        }
        else
        {
            int n = r.U8();
            if (n == 0) return null;
            b = r.Take(n);
        }
        switch (t.Kind)
        {
            case Kind.TinyInt: return b[0];
            case Kind.SmallInt: return BitConverter.ToInt16(b);
            case Kind.Int: return BitConverter.ToInt32(b);
            case Kind.BigInt: return BitConverter.ToInt64(b);
            case Kind.Bit: return b[0] != 0;
            case Kind.Real: return BitConverter.ToSingle(b);
            case Kind.Float: return BitConverter.ToDouble(b);
            case Kind.Money:
                return b.Length == 4 ? BitConverter.ToInt32(b) / 10000m
                     : (((long)BitConverter.ToInt32(b, 0) << 32) | BitConverter.ToUInt32(b, 4)) / 10000m;
            case Kind.Decimal:
                {
                    var mag = new System.Numerics.BigInteger(b.AsSpan(1), isUnsigned: true);
                    decimal m = (decimal)mag / (decimal)Math.Pow(10, t.Scale);
                    return b[0] == 0 ? -m : m;
                }
            case Kind.DateTime:
                if (b.Length == 4) return new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b)).AddMinutes(BitConverter.ToUInt16(b, 2));
                return Conv.FromDateTimeParts(BitConverter.ToInt32(b), BitConverter.ToUInt32(b, 4));
            case Kind.Date: return DateTime.MinValue.AddDays(b[0] | b[1] << 8 | b[2] << 16);
            case Kind.Time: return ReadTime(b, 0, b.Length, t.Scale);
            case Kind.DateTime2:
            case Kind.DateTimeOffset:
                {
                    int tl = t.Kind == Kind.DateTime2 ? b.Length - 3 : b.Length - 5;
                    var dt = DateTime.MinValue.AddDays(b[tl] | b[tl + 1] << 8 | b[tl + 2] << 16) + ReadTime(b, 0, tl, t.Scale);
                    if (t.Kind == Kind.DateTimeOffset) dt = dt.AddMinutes(BitConverter.ToInt16(b, tl + 3));
                    return dt;
                }
            case Kind.Guid: return new Guid(b);
            case Kind.NVarChar: case Kind.NChar: return Encoding.Unicode.GetString(b);
            case Kind.VarChar: case Kind.Char: return Ansi.GetString(b);
            default: return b;
        }
    }

    static TimeSpan ReadTime(byte[] b, int off, int n, int scale)
    {
        long v = 0;
        for (int i = n - 1; i >= 0; i--) v = (v << 8) | b[off + i];
        return new TimeSpan(v * (long)Math.Pow(10, 7 - scale));
    }
}

// Conversions between SQLite's stored values and SQL Server's types. Dates are stored as text
// "yyyy-MM-dd HH:mm:ss.fff" rounded to datetime's 1/300 s, times as "HH:mm:ss.fffffff", bits as 0/1,
// reals as doubles holding a float32, uniqueidentifiers as upper-case text.
static class Conv
{
    static readonly CultureInfo US = CultureInfo.GetCultureInfo("en-US");
    const string IsoDate = "yyyy-MM-dd HH:mm:ss.fff";

    public static (int, uint) ToDateTimeParts(DateTime t)
    {
        var basis = new DateTime(1900, 1, 1);
        long ticks300 = (long)Math.Round((t - t.Date).Ticks * 300.0 / TimeSpan.TicksPerSecond);
        int days = (int)(t.Date - basis).TotalDays;
        if (ticks300 >= 300L * 86400) { days++; ticks300 -= 300L * 86400; }
        return (days, (uint)ticks300);
    }

    public static DateTime FromDateTimeParts(int days, uint ticks300) =>
        new DateTime(1900, 1, 1).AddDays(days).AddTicks((long)Math.Round(ticks300 * (double)TimeSpan.TicksPerSecond / 300));

    public static string DateText(DateTime t)
    {
        var (d, k) = ToDateTimeParts(t);
        return new DateTime(1900, 1, 1).AddDays(d).AddMilliseconds(Math.Round(k * 10.0 / 3)).ToString(IsoDate, CultureInfo.InvariantCulture);
    }

    public static string TimeText(TimeSpan t) => t.ToString(@"hh\:mm\:ss\.fffffff", CultureInfo.InvariantCulture);

    // A .NET value (parameter or bulk-copied) as SQLite stores it.
    public static object ToDb(object v) => v switch
    {
        null => null,
        bool b => b ? 1L : 0L,
        byte or short or int or long => Convert.ToInt64(v),
        float f => (double)f,
        double d => d,
        decimal m => (double)m,
        DateTime t => DateText(t),
        TimeSpan ts => TimeText(ts),
        Guid g => g.ToString().ToUpperInvariant(),
        _ => v,
    };

    public static bool TryLong(object v, out long l)
    {
        l = 0;
        switch (v)
        {
            case long x: l = x; return true;
            case double d: l = (long)Math.Round(d); return true;
            case string s:
                if (long.TryParse(s.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out l)) return true;
                if (double.TryParse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out double dd)) { l = (long)dd; return true; }
                return false;
            default: return false;
        }
    }

    public static bool TryDouble(object v, out double d)
    {
        d = 0;
        switch (v)
        {
            case double x: d = x; return true;
            case long l: d = l; return true;
            case string s: return double.TryParse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out d);
            default: return false;
        }
    }

    public static bool TryDecimal(object v, out decimal m)
    {
        m = 0;
        switch (v)
        {
            case double x: m = (decimal)x; return true;
            case long l: m = l; return true;
            case string s: return decimal.TryParse(s.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out m);
            default: return false;
        }
    }

    public static bool TryBool(object v, out bool b)
    {
        b = false;
        switch (v)
        {
            case long l: b = l != 0; return true;
            case double d: b = d != 0; return true;
            case string s:
                if (bool.TryParse(s.Trim(), out b)) return true;
                if (TryDouble(s, out double x)) { b = x != 0; return true; }
                return false;
            default: return false;
        }
    }

    public static bool TryDate(object v, out DateTime t)
    {
        t = default;
        switch (v)
        {
            case string s:
                s = s.Trim();
                if (s == "") { t = new DateTime(1900, 1, 1); return true; }
                if (DateTime.TryParseExact(s, IsoDate, CultureInfo.InvariantCulture, DateTimeStyles.None, out t)) return true;
                if (System.Text.RegularExpressions.Regex.IsMatch(s, @"^\d{1,2}:\d{2}"))
                {
                    if (!TryTime(s, out var ts)) return false;
                    t = new DateTime(1900, 1, 1) + ts; return true;
                }
                return DateTime.TryParse(s, US, DateTimeStyles.AllowWhiteSpaces, out t);
            case long l: t = new DateTime(1900, 1, 1).AddDays(l); return true;
            case double d: t = new DateTime(1900, 1, 1).AddDays(d); return true;
            default: return false;
        }
    }

    public static bool TryTime(object v, out TimeSpan ts)
    {
        ts = default;
        if (v is not string s) return false;
        s = s.Trim();
        if (TimeSpan.TryParse(s, CultureInfo.InvariantCulture, out ts) && ts >= TimeSpan.Zero && ts.Days == 0) return true;
        if (DateTime.TryParse(s, US, DateTimeStyles.None, out var t)) { ts = t.TimeOfDay; return true; }
        return false;
    }

    public static bool TryGuid(object v, out Guid g)
    {
        g = default;
        if (v is byte[] b && b.Length == 16) { g = new Guid(b); return true; }
        return v is string s && Guid.TryParse(s.Trim(), out g);
    }

    public static string ToText(object v) => v switch
    {
        null => null,
        string s => s,
        double d => d.ToString("R", CultureInfo.InvariantCulture),
        long l => l.ToString(CultureInfo.InvariantCulture),
        byte[] b => Encoding.UTF8.GetString(b),
        _ => Convert.ToString(v, CultureInfo.InvariantCulture),
    };
}
