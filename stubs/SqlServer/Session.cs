// Stand-in for Microsoft SQL Server (MiteRio): one client connection.
// PRELOGIN (no encryption), LOGIN7 (any login; Initial Catalog = PostgreSQL database), then SQL batches,
// RPC calls of sp_executesql with parameters, transaction manager requests (SqlConnection.BeginTransaction,
// Commit, Rollback) and attention (cancel), answered with the token stream SqlClient reads.
using System.Collections.Concurrent;
using System.Buffers.Binary;
using System.Net.Sockets;
using System.Text;

namespace MiteRio.SqlServerStandIn;

/// <summary>Writes what a batch produces as TDS tokens.</summary>
sealed class TokenSink : IResultSink
{
    public readonly TokenWriter W = new();
    readonly TdsSession _s;
    readonly bool _rpc;
    int _lastDone = -1;
    public bool HadError;

    public TokenSink(TdsSession s, bool rpc) { _s = s; _rpc = rpc; W.Tds72 = s.Tds72; }

    public void ResultSet(List<ResultColumn> cols, List<object[]> rows)
    {
        RowEncoder.ColMetadata(W, cols);
        foreach (var r in rows)
        {
            W.U8(0xD1);
            for (int i = 0; i < cols.Count; i++) RowEncoder.Value(W, cols[i], r[i]);
        }
    }

    void Done(ushort status, ushort curCmd, long count)
    {
        W.U8(_rpc ? (byte)0xFF : (byte)0xFD);
        _lastDone = W.Length;
        W.U16((ushort)(status | TokenWriter.DoneMore)); W.U16(curCmd);
        if (W.Tds72) W.U64((ulong)Math.Max(0, count)); else W.U32((uint)Math.Max(0, count));
    }

    public void StatementDone(ushort curCmd, long count) =>
        Done(count >= 0 ? TokenWriter.DoneCount : (ushort)0, curCmd, count);

    public void Error(SqlError e)
    {
        HadError = true;
        W.Message(true, e.Number, e.State, e.Severity, e.Message, TdsSession.ServerName, 1);
        Done(TokenWriter.DoneError, 0, 0);
    }

    public void TransactionBegan() => W.EnvChangeBytes(8, _s.NewTransaction(), null);
    public void TransactionEnded(bool committed) => W.EnvChangeBytes(committed ? (byte)9 : (byte)10, null, _s.EndTransaction());
    public void DatabaseChanged(string newDb, string oldDb) => W.EnvChange(1, newDb, oldDb);

    /// <summary>The finished response.</summary>
    public byte[] Finish()
    {
        if (_rpc)
        {
            W.ReturnStatus(HadError ? -6 : 0);
            W.Done(0xFE, HadError ? TokenWriter.DoneError : (ushort)0, 0xE0, 0);
        }
        else if (_lastDone >= 0)
        {
            var buf = W.ToArray();
            ushort st = BinaryPrimitives.ReadUInt16LittleEndian(buf.AsSpan(_lastDone));
            W.PatchU16(_lastDone, (ushort)(st & ~TokenWriter.DoneMore));
        }
        else W.Done(0xFD, 0, 0, 0);
        return W.ToArray();
    }
}

public sealed class TdsSession
{
    public const string ServerName = "MITERIO";
    static int _nextSpid = 51;
    readonly TcpClient _client;
    readonly TdsStream _tds;
    readonly PgSession _pg = new();
    readonly BlockingCollection<TdsMessage> _queue = new();
    readonly object _attnLock = new();
    bool _attn;
    uint _tdsVersion = 0x74000004;
    byte[] _txDesc;
    static long _txCounter;
    readonly int _spid = Interlocked.Increment(ref _nextSpid);

    public TdsSession(TcpClient client)
    {
        _client = client;
        _tds = new TdsStream(client.GetStream());
        _pg.Cancelled = () => { lock (_attnLock) return _attn; };
    }

    bool Rpc72 => _tdsVersion >= 0x72000000;
    public bool Tds72 => Rpc72;

    public byte[] NewTransaction()
    {
        _txDesc = BitConverter.GetBytes(Interlocked.Increment(ref _txCounter));
        return _txDesc;
    }

    public byte[] EndTransaction()
    {
        var d = _txDesc ?? new byte[8];
        _txDesc = null;
        return d;
    }

    public void Run()
    {
        try
        {
            var m = _tds.ReadMessage();
            if (m == null) return;
            if (m.Type == PacketType.PreLogin)
            {
                _tds.WriteMessage(PacketType.TabularResult, PreLoginResponse());
                m = _tds.ReadMessage();
                if (m == null) return;
            }
            if (m.Type != PacketType.Login7) return;
            if (!Login(m)) return;
            var reader = new Thread(ReadLoop) { IsBackground = true, Name = "tds-reader" };
            reader.Start();
            foreach (var msg in _queue.GetConsumingEnumerable())
                Handle(msg);
        }
        catch (Exception e) when (e is IOException or SocketException or ObjectDisposedException) { }
        catch (Exception e)
        {
            Console.Error.WriteLine("sqlserver-standin: session error: " + e);
        }
        finally
        {
            _pg.Dispose();
            try { _client.Close(); } catch { }
        }
    }

    void ReadLoop()
    {
        try
        {
            while (true)
            {
                var m = _tds.ReadMessage();
                if (m == null) break;
                if (m.Type == PacketType.Attention)
                {
                    lock (_attnLock) _attn = true;
                    _pg.Cancel();
                }
                _queue.Add(m);
            }
        }
        catch (Exception) { }
        finally
        {
            _pg.Cancel();
            _queue.CompleteAdding();
        }
    }

    void Send(byte[] payload)
    {
        lock (_attnLock)
        {
            if (_attn)
            {
                _attn = false;
                var w = new TokenWriter { Tds72 = Tds72 };
                w.Done(0xFD, TokenWriter.DoneAttn, 0, 0);
                payload = w.ToArray();
            }
            _tds.WriteMessage(PacketType.TabularResult, payload);
        }
    }

    void Handle(TdsMessage m)
    {
        if (m.Type == PacketType.Attention)
        {
            lock (_attnLock)
            {
                if (!_attn) return;
                _attn = false;
                var w = new TokenWriter { Tds72 = Tds72 };
                w.Done(0xFD, TokenWriter.DoneAttn, 0, 0);
                _tds.WriteMessage(PacketType.TabularResult, w.ToArray());
            }
            return;
        }
        if (m.ResetConnection) _pg.Reset(false);
        else if (m.ResetConnectionSkipTran) _pg.Reset(true);
        byte[] resp;
        try
        {
            resp = m.Type switch
            {
                PacketType.SqlBatch => Batch(m.Data),
                PacketType.Rpc => Rpc(m.Data),
                PacketType.TransactionManager => TransactionManager(m.Data),
                _ => ErrorResponse(new SqlError(102, 15, $"Unsupported TDS message type {m.Type}."), false)
            };
        }
        catch (SqlError e) { resp = ErrorResponse(e, m.Type == PacketType.Rpc); }
        catch (Exception e) when (e is not IOException)
        {
            Console.Error.WriteLine("sqlserver-standin: " + e);
            resp = ErrorResponse(new SqlError(50000, 16, "SQL Server stand-in: " + e.Message), m.Type == PacketType.Rpc);
        }
        Send(resp);
    }

    byte[] ErrorResponse(SqlError e, bool rpc)
    {
        var sink = new TokenSink(this, rpc);
        sink.Error(e);
        return sink.Finish();
    }

    int SkipAllHeaders(byte[] data)
    {
        if (!Rpc72 || data.Length < 4) return 0;
        int total = BinaryPrimitives.ReadInt32LittleEndian(data);
        return total >= 4 && total <= data.Length ? total : 0;
    }

    // ------------------------------------------------------------------ login

    static byte[] PreLoginResponse()
    {
        // options: VERSION(0) ENCRYPTION(1) INSTOPT(2) THREADID(3) MARS(4)
        var opts = new (byte tok, byte[] data)[]
        {
            (0, new byte[] { 12, 0, 0x07, 0xD0, 0, 0 }),
            (1, new byte[] { 2 }),              // ENCRYPT_NOT_SUP
            (2, new byte[] { 0 }),
            (3, new byte[0]),
            (4, new byte[] { 0 }),
        };
        int headLen = opts.Length * 5 + 1;
        var ms = new MemoryStream();
        int off = headLen;
        foreach (var (tok, data) in opts)
        {
            ms.WriteByte(tok);
            ms.WriteByte((byte)(off >> 8)); ms.WriteByte((byte)off);
            ms.WriteByte((byte)(data.Length >> 8)); ms.WriteByte((byte)data.Length);
            off += data.Length;
        }
        ms.WriteByte(0xFF);
        foreach (var (_, data) in opts) ms.Write(data);
        return ms.ToArray();
    }

    /// <summary>
    /// Unlike SQL Server, no credentials are checked: the user name is read only to be echoed in
    /// error text, and login succeeds whenever the PostgreSQL database named as Initial Catalog can
    /// be opened.
    /// </summary>
    bool Login(TdsMessage m)
    {
        var d = m.Data;
        var r = new TdsReader(d);
        r.Skip(4);
        uint ver = r.U32();
        int packetSize = r.I32();
        string Field(int at)
        {
            int off = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(at));
            int len = BinaryPrimitives.ReadUInt16LittleEndian(d.AsSpan(at + 2));
            return len == 0 || off + len * 2 > d.Length ? "" : Encoding.Unicode.GetString(d, off, len * 2);
        }
        string user = Field(40);
        string database = Field(68);
        _tdsVersion = Math.Min(ver, 0x74000004u);
        if (_tdsVersion < 0x70000000) _tdsVersion = 0x71000001;
        // When no Initial Catalog is sent, SQL Server would use the login's default database; here
        // the default comes from MITERIO_SQL_DEFAULTDB, or is master when that variable is unset.
        if (string.IsNullOrEmpty(database)) database = Environment.GetEnvironmentVariable("MITERIO_SQL_DEFAULTDB") ?? "master";
        var w = new TokenWriter { Tds72 = Tds72 };
        try
        {
            _pg.Open(database);
        }
        catch (SqlError e)
        {
            w.Message(true, e.Number, 1, e.Severity, e.Message, ServerName, 1);
            w.Message(true, 18456, 1, 14, $"Login failed for user '{user}'.", ServerName, 1);
            w.Done(0xFD, TokenWriter.DoneError, 0, 0);
            _tds.WriteMessage(PacketType.TabularResult, w.ToArray());
            return false;
        }
        catch (Exception e)
        {
            w.Message(true, 18456, 1, 14, $"Login failed for user '{user}'. (PostgreSQL: {e.Message})", ServerName, 1);
            w.Done(0xFD, TokenWriter.DoneError, 0, 0);
            _tds.WriteMessage(PacketType.TabularResult, w.ToArray());
            return false;
        }
        w.EnvChange(1, _pg.Database, "master");
        w.Message(false, 5701, 2, 0, $"Changed database context to '{_pg.Database}'.", ServerName, 1);
        if (_tdsVersion >= 0x71000000) w.EnvChangeBytes(7, RowEncoder.Collation, null);
        w.EnvChange(2, "us_english", "");
        w.LengthToken(0xAD, x =>
        {
            x.U8(1);
            x.U8((byte)(_tdsVersion >> 24)); x.U8((byte)(_tdsVersion >> 16)); x.U8((byte)(_tdsVersion >> 8)); x.U8((byte)_tdsVersion);
            x.BVarChar("Microsoft SQL Server");
            x.U8(12); x.U8(0); x.U8(0x07); x.U8(0xD0);
        });
        if (packetSize < 512 || packetSize > 32767) packetSize = 4096;
        w.EnvChange(4, packetSize.ToString(), packetSize.ToString());
        w.Done(0xFD, 0, 0, 0);
        _tds.WriteMessage(PacketType.TabularResult, w.ToArray());
        _tds.PacketSize = packetSize;
        return true;
    }

    // ------------------------------------------------------------------ requests

    byte[] Batch(byte[] data)
    {
        int off = SkipAllHeaders(data);
        string sql = Encoding.Unicode.GetString(data, off, data.Length - off);
        var sink = new TokenSink(this, false);
        _pg.ExecuteBatch(sql, null, sink);
        return sink.Finish();
    }

    byte[] Rpc(byte[] data)
    {
        var r = new TdsReader(data, SkipAllHeaders(data));
        ushort nameLen = r.U16();
        string proc;
        if (nameLen == 0xFFFF)
        {
            ushort id = r.U16();
            proc = id switch { 10 => "sp_executesql", 11 => "sp_prepare", 12 => "sp_execute", 13 => "sp_prepexec", 15 => "sp_unprepare", _ => "proc#" + id };
        }
        else proc = r.UnicodeChars(nameLen);
        r.U16(); // option flags
        var pars = new List<(string name, object value)>();
        while (!r.Eof)
        {
            // SQL Server runs every request in a batched RPC message; here parsing stops at the
            // first batch separator, so only the first call is executed and the calls after it get
            // no reply.
            if (r.Buf[r.Pos] == 0x80 || r.Buf[r.Pos] == 0xFF || r.Buf[r.Pos] == 0xFE) break; // further batched RPCs: not used
            string name = r.BVarChar();
            r.U8(); // status flags
            var ti = TypeInfo.Read(r);
            pars.Add((name, ti.ReadValue(r)));
        }
        string p = proc.ToLowerInvariant();
        // Only sp_executesql is carried out; every other procedure name, including sp_prepare,
        // sp_execute and user stored procedures that SQL Server would run, ends with error 2812.
        if (p.EndsWith("sp_executesql"))
        {
            if (pars.Count == 0) throw new SqlError(201, 16, "Procedure or function 'sp_executesql' expects parameter '@statement', which was not supplied.");
            string sql = pars[0].value as string ?? "";
            var args = new Dictionary<string, Node>();
            for (int i = 2; i < pars.Count; i++)
                args[pars[i].name.ToLowerInvariant()] = Lexer.Literal(pars[i].value);
            // parameters named only in the declaration list (@params) are taken positionally
            if (pars.Count > 2 && pars.Skip(2).Any(x => string.IsNullOrEmpty(x.name)) && pars[1].value is string decl)
            {
                var declared = decl.Split(',').Select(x => x.Trim().Split(' ', StringSplitOptions.RemoveEmptyEntries)[0].ToLowerInvariant()).ToList();
                for (int i = 2; i < pars.Count && i - 2 < declared.Count; i++) args[declared[i - 2]] = Lexer.Literal(pars[i].value);
            }
            var sink = new TokenSink(this, true);
            _pg.ExecuteBatch(sql, args, sink);
            return sink.Finish();
        }
        throw new SqlError(2812, 16, $"Could not find stored procedure '{proc}'.");
    }

    byte[] TransactionManager(byte[] data)
    {
        var r = new TdsReader(data, SkipAllHeaders(data));
        ushort type = r.U16();
        var sink = new TokenSink(this, false);
        try
        {
            switch (type)
            {
                case 5: // TM_BEGIN_XACT
                    _pg.Begin(sink);
                    break;
                case 7: // TM_COMMIT_XACT
                case 8: // TM_ROLLBACK_XACT
                    {
                        string name = r.Eof ? "" : r.BVarChar();
                        bool beginNew = !r.Eof && (r.U8() & 1) != 0;
                        if (type == 7) _pg.Commit(sink);
                        else _pg.Rollback(sink, name == "" ? null : name);
                        if (beginNew) _pg.Begin(sink);
                        break;
                    }
                case 9: // TM_SAVE_XACT
                    _pg.Save(r.BVarChar());
                    break;
                // Distributed-transaction requests, and any type other than begin, commit,
                // rollback and save, get error 102, whereas SQL Server handles those requests.
                default:
                    throw new SqlError(102, 15, $"Unsupported transaction manager request {type}.");
            }
        }
        catch (SqlError e) { sink.Error(e); }
        catch (Npgsql.PostgresException e) { sink.Error(PgSession.MapError(e)); }
        return sink.Finish();
    }
}

/// <summary>TYPE_INFO of an RPC parameter, and its value.</summary>
sealed class TypeInfo
{
    public byte Type;
    public int MaxLen;
    public byte Precision, Scale;
    public byte[] Collation;

    static System.Text.Encoding _ansi;

    public static TypeInfo Read(TdsReader r)
    {
        var t = new TypeInfo { Type = r.U8() };
        switch (t.Type)
        {
            case 0x1F: case 0x30: case 0x32: case 0x34: case 0x38: case 0x7F: case 0x3A: case 0x3B: case 0x3C: case 0x3D: case 0x3E: case 0x7A:
                break; // fixed length
            case 0x24: case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F:
                t.MaxLen = r.U8(); break;
            case 0x37: case 0x3F: case 0x6A: case 0x6C:
                t.MaxLen = r.U8(); t.Precision = r.U8(); t.Scale = r.U8(); break;
            case 0x28: break;
            case 0x29: case 0x2A: case 0x2B: t.Scale = r.U8(); break;
            case 0xA5: case 0xAD: t.MaxLen = r.U16(); break;
            case 0xA7: case 0xAF: case 0xE7: case 0xEF: t.MaxLen = r.U16(); t.Collation = r.Bytes(5); break;
            case 0x22: t.MaxLen = r.I32(); break;
            case 0x23: case 0x63: t.MaxLen = r.I32(); t.Collation = r.Bytes(5); break;
            // Parameter types without a case here, such as xml, sql_variant, user-defined and
            // table-valued parameters, which SQL Server accepts, end the whole call with error
            // 8016.
            default: throw new SqlError(8016, 16, $"The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Parameter type 0x{t.Type:X2} is not supported by the stand-in.");
        }
        return t;
    }

    static readonly DateTime Epoch1900 = new(1900, 1, 1);

    public object ReadValue(TdsReader r)
    {
        switch (Type)
        {
            case 0x1F: return null;
            case 0x30: return r.U8();
            case 0x32: return r.U8() != 0;
            case 0x34: return (short)r.U16();
            case 0x38: return r.I32();
            case 0x7F: return r.I64();
            case 0x3B: return BitConverter.Int32BitsToSingle(r.I32());
            case 0x3E: return BitConverter.Int64BitsToDouble(r.I64());
            case 0x3D: return DateTime8(r);
            case 0x3A: return DateTime4(r);
            case 0x3C: return Money8(r);
            case 0x7A: return (decimal)r.I32() / 10000m;
        }
        if (Type is 0xA5 or 0xAD or 0xA7 or 0xAF or 0xE7 or 0xEF)
        {
            byte[] bytes;
            if (MaxLen == 0xFFFF) bytes = Plp(r);
            else
            {
                int len = r.U16();
                bytes = len == 0xFFFF ? null : r.Bytes(len);
            }
            return Decode(bytes);
        }
        if (Type is 0x22 or 0x23 or 0x63)
        {
            int len = r.I32();
            return Decode(len < 0 ? null : r.Bytes(len));
        }
        int n = r.U8();
        if (n == 0) return null;
        switch (Type)
        {
            case 0x24: return new Guid(r.Bytes(16));
            case 0x26:
                return n switch { 1 => (object)r.U8(), 2 => (short)r.U16(), 4 => r.I32(), _ => r.I64() };
            case 0x68: return r.U8() != 0;
            case 0x6D: return n == 4 ? BitConverter.Int32BitsToSingle(r.I32()) : BitConverter.Int64BitsToDouble(r.I64());
            case 0x6E: return n == 4 ? (decimal)r.I32() / 10000m : Money8(r);
            case 0x6F: return n == 4 ? DateTime4(r) : DateTime8(r);
            case 0x37: case 0x3F: case 0x6A: case 0x6C:
                {
                    bool pos = r.U8() == 1;
                    var mag = new System.Numerics.BigInteger(r.Bytes(n - 1), isUnsigned: true, isBigEndian: false);
                    decimal v = (decimal)mag;
                    if (Scale > 0) v /= Pow10(Scale);
                    return pos ? v : -v;
                }
            case 0x28: return new DateTime(1, 1, 1).AddDays(Int24(r));
            case 0x29: return TimeOfDay(r, n);
            case 0x2A:
                {
                    var t = TimeOfDay(r, n - 3);
                    return new DateTime(1, 1, 1).AddDays(Int24(r)).Add(t);
                }
            case 0x2B:
                {
                    var t = TimeOfDay(r, n - 5);
                    var utc = new DateTime(1, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddDays(Int24(r)).Add(t);
                    short offMin = (short)r.U16();
                    return new DateTimeOffset(utc.AddMinutes(offMin).Ticks, TimeSpan.FromMinutes(offMin));
                }
        }
        r.Skip(n);
        return null;
    }

    static decimal Pow10(int n) { decimal d = 1; for (int i = 0; i < n; i++) d *= 10; return d; }

    TimeSpan TimeOfDay(TdsReader r, int len)
    {
        var b = r.Bytes(len);
        long v = 0;
        for (int i = len - 1; i >= 0; i--) v = (v << 8) | b[i];
        for (int i = Scale; i < 7; i++) v *= 10;
        return TimeSpan.FromTicks(v);
    }

    static int Int24(TdsReader r) { var b = r.Bytes(3); return b[0] | (b[1] << 8) | (b[2] << 16); }

    static DateTime DateTime8(TdsReader r)
    {
        int days = r.I32();
        uint ticks = r.U32();
        return Epoch1900.AddDays(days).AddTicks((long)Math.Round(ticks * (TimeSpan.TicksPerSecond / 300.0)));
    }

    static DateTime DateTime4(TdsReader r)
    {
        int days = r.U16();
        int mins = r.U16();
        return Epoch1900.AddDays(days).AddMinutes(mins);
    }

    static decimal Money8(TdsReader r)
    {
        long hi = r.I32();
        uint lo = r.U32();
        return ((hi << 32) | lo) / 10000m;
    }

    static byte[] Plp(TdsReader r)
    {
        ulong total = r.U64();
        if (total == ulong.MaxValue) return null;
        var ms = new MemoryStream();
        while (true)
        {
            uint chunk = r.U32();
            if (chunk == 0) break;
            ms.Write(r.Bytes((int)chunk));
        }
        return ms.ToArray();
    }

    object Decode(byte[] bytes)
    {
        if (bytes == null) return null;
        switch (Type)
        {
            case 0xE7: case 0xEF: case 0x63: return Encoding.Unicode.GetString(bytes);
            case 0xA7: case 0xAF: case 0x23:
                // Char, varchar and text parameters are always decoded with code page 932, and the
                // collation bytes read with their type info are ignored, while SQL Server decodes
                // them with the code page of that collation.
                _ansi ??= Encoding.GetEncoding(932);
                return _ansi.GetString(bytes);
            default: return bytes;
        }
    }
}
