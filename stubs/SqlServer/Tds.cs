// Stand-in for Microsoft SQL Server (MiteRio): the TDS wire format.
// Reads client messages (PRELOGIN, LOGIN7, SQL batch, RPC, transaction manager, attention) in packets,
// and writes the server's token stream (LOGINACK, ENVCHANGE, COLMETADATA, ROW, DONE, ERROR ...) back in packets.
using System.Buffers.Binary;
using System.Net.Sockets;
using System.Numerics;
using System.Text;

namespace MiteRio.SqlServerStandIn;

/// <summary>Packet types of [MS-TDS] 2.2.3.1.1.</summary>
public static class PacketType
{
    public const byte SqlBatch = 1, Rpc = 3, TabularResult = 4, Attention = 6, TransactionManager = 14, Login7 = 16, PreLogin = 18;
}

/// <summary>One client message: its type, the reset-connection flags of its first packet and its payload.</summary>
public sealed class TdsMessage
{
    public byte Type;
    public byte Status;
    public byte[] Data;
    public bool ResetConnection => (Status & 0x08) != 0;
    public bool ResetConnectionSkipTran => (Status & 0x10) != 0;
}

/// <summary>Reads and writes TDS packets on a socket stream.</summary>
public sealed class TdsStream
{
    readonly NetworkStream _net;
    readonly object _writeLock = new();
    byte _packetId;
    public int PacketSize = 4096;

    public TdsStream(NetworkStream net) { _net = net; }

    void ReadExact(byte[] buf, int off, int len)
    {
        while (len > 0)
        {
            int n = _net.Read(buf, off, len);
            if (n <= 0) throw new EndOfStreamException();
            off += n; len -= n;
        }
    }

    /// <summary>Reads packets up to the end-of-message flag; null when the client has gone.</summary>
    public TdsMessage ReadMessage()
    {
        var head = new byte[8];
        var body = new MemoryStream();
        TdsMessage msg = null;
        try
        {
            while (true)
            {
                ReadExact(head, 0, 8);
                int len = BinaryPrimitives.ReadUInt16BigEndian(head.AsSpan(2));
                if (len < 8) throw new InvalidDataException("bad TDS packet length");
                var data = new byte[len - 8];
                ReadExact(data, 0, data.Length);
                msg ??= new TdsMessage { Type = head[0], Status = head[1] };
                body.Write(data);
                if ((head[1] & 0x01) != 0) break;
            }
        }
        catch (EndOfStreamException) { return null; }
        catch (IOException) { return null; }
        msg.Data = body.ToArray();
        return msg;
    }

    /// <summary>Sends a whole response, split into packets of the negotiated size.</summary>
    public void WriteMessage(byte type, byte[] payload)
    {
        lock (_writeLock)
        {
            int max = PacketSize - 8;
            int off = 0;
            do
            {
                int n = Math.Min(max, payload.Length - off);
                bool last = off + n >= payload.Length;
                var pkt = new byte[n + 8];
                pkt[0] = type;
                pkt[1] = (byte)(last ? 1 : 0);
                BinaryPrimitives.WriteUInt16BigEndian(pkt.AsSpan(2), (ushort)(n + 8));
                // Bytes 4 and 5 (SPID) and byte 7 (window) stay zero in this stub, whereas SQL
                // Server writes the session's SPID into bytes 4 and 5 of every packet it sends.
                pkt[6] = ++_packetId;
                Buffer.BlockCopy(payload, off, pkt, 8, n);
                _net.Write(pkt, 0, pkt.Length);
                off += n;
            } while (off < payload.Length);
            _net.Flush();
        }
    }
}

/// <summary>Little-endian reader over a message payload.</summary>
public sealed class TdsReader
{
    public readonly byte[] Buf;
    public int Pos;
    public TdsReader(byte[] buf, int pos = 0) { Buf = buf; Pos = pos; }
    public bool Eof => Pos >= Buf.Length;
    public byte U8() => Buf[Pos++];
    public ushort U16() { var v = BinaryPrimitives.ReadUInt16LittleEndian(Buf.AsSpan(Pos)); Pos += 2; return v; }
    public int I32() { var v = BinaryPrimitives.ReadInt32LittleEndian(Buf.AsSpan(Pos)); Pos += 4; return v; }
    public uint U32() { var v = BinaryPrimitives.ReadUInt32LittleEndian(Buf.AsSpan(Pos)); Pos += 4; return v; }
    public long I64() { var v = BinaryPrimitives.ReadInt64LittleEndian(Buf.AsSpan(Pos)); Pos += 8; return v; }
    public ulong U64() { var v = BinaryPrimitives.ReadUInt64LittleEndian(Buf.AsSpan(Pos)); Pos += 8; return v; }
    public byte[] Bytes(int n) { var b = Buf.AsSpan(Pos, n).ToArray(); Pos += n; return b; }
    public string UnicodeChars(int chars) { var s = Encoding.Unicode.GetString(Buf, Pos, chars * 2); Pos += chars * 2; return s; }
    public string BVarChar() => UnicodeChars(U8());
    public void Skip(int n) => Pos += n;
}

/// <summary>Builds a token stream ([MS-TDS] 2.2.7).</summary>
public sealed class TokenWriter
{
    readonly MemoryStream _ms = new();
    /// <summary>TDS 7.2 or later: 4-byte user types and line numbers, 8-byte DONE counts.</summary>
    public bool Tds72 = true;
    public byte[] ToArray() => _ms.ToArray();
    public int Length => (int)_ms.Length;
    public void PatchU16(int at, ushort v) => BinaryPrimitives.WriteUInt16LittleEndian(_ms.GetBuffer().AsSpan(at), v);

    public void U8(byte v) => _ms.WriteByte(v);
    public void U16(ushort v) { Span<byte> b = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(b, v); _ms.Write(b); }
    public void I32(int v) { Span<byte> b = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(b, v); _ms.Write(b); }
    public void U32(uint v) { Span<byte> b = stackalloc byte[4]; BinaryPrimitives.WriteUInt32LittleEndian(b, v); _ms.Write(b); }
    public void I64(long v) { Span<byte> b = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(b, v); _ms.Write(b); }
    public void U64(ulong v) { Span<byte> b = stackalloc byte[8]; BinaryPrimitives.WriteUInt64LittleEndian(b, v); _ms.Write(b); }
    public void Raw(byte[] b) => _ms.Write(b);
    public void BVarChar(string s) { s ??= ""; U8((byte)s.Length); Raw(Encoding.Unicode.GetBytes(s)); }
    public void USVarChar(string s) { s ??= ""; U16((ushort)s.Length); Raw(Encoding.Unicode.GetBytes(s)); }

    /// <summary>Writes a token whose body is preceded by its USHORT length.</summary>
    public void LengthToken(byte token, Action<TokenWriter> body)
    {
        var inner = new TokenWriter { Tds72 = Tds72 };
        body(inner);
        var b = inner.ToArray();
        U8(token); U16((ushort)b.Length); Raw(b);
    }

    public void EnvChange(byte type, string newValue, string oldValue) =>
        LengthToken(0xE3, w => { w.U8(type); w.BVarChar(newValue); w.BVarChar(oldValue); });

    public void EnvChangeBytes(byte type, byte[] newValue, byte[] oldValue) =>
        LengthToken(0xE3, w =>
        {
            w.U8(type);
            w.U8((byte)(newValue?.Length ?? 0)); if (newValue != null) w.Raw(newValue);
            w.U8((byte)(oldValue?.Length ?? 0)); if (oldValue != null) w.Raw(oldValue);
        });

    public void Message(bool error, int number, byte state, byte severity, string text, string server, int line) =>
        LengthToken(error ? (byte)0xAA : (byte)0xAB, w =>
        {
            w.I32(number); w.U8(state); w.U8(severity);
            if (text.Length > 4000) text = text.Substring(0, 4000);
            // The procedure name is always sent empty in this stub, whereas SQL Server fills it
            // with the procedure's name when the message is raised inside a stored procedure.
            w.USVarChar(text); w.BVarChar(server); w.BVarChar("");
            if (Tds72) w.I32(line); else w.U16((ushort)line);
        });

    public const ushort DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttn = 0x20;

    public void Done(byte token, ushort status, ushort curCmd, long count)
    {
        U8(token); U16(status); U16(curCmd);
        if (Tds72) U64((ulong)count); else U32((uint)count);
    }

    public void ReturnStatus(int v) { U8(0x79); I32(v); }
}

/// <summary>The SQL Server type a result column is sent as.</summary>
public enum WireType { Int, BigInt, SmallInt, TinyInt, Bit, Float, Real, Decimal, DateTime, NVarChar, NVarCharMax, VarBinary, VarBinaryMax, Guid }

/// <summary>A result column: its name and wire type.</summary>
public sealed class ResultColumn
{
    public string Name;
    public WireType Type;
    public byte Precision, Scale;
    public int MaxChars = 4000;
}

/// <summary>Encodes COLMETADATA and ROW values for the wire types.</summary>
public static class RowEncoder
{
    // Japanese_CI_AS: LCID 0x0411, ignore case, width and kana type.
    public static readonly byte[] Collation = { 0x11, 0x04, 0xD0, 0x00, 0x00 };
    static readonly DateTime Epoch1900 = new(1900, 1, 1);

    public static void ColMetadata(TokenWriter w, IList<ResultColumn> cols)
    {
        w.U8(0x81);
        w.U16((ushort)cols.Count);
        // Each column is announced as nullable in this stub, whatever its values, whereas SQL
        // Server clears the nullable flag for columns declared NOT NULL.
        foreach (var c in cols)
        {
            if (w.Tds72) w.U32(0); else w.U16(0);   // user type
            w.U16(0x0009);       // nullable, updateable unknown
            switch (c.Type)
            {
                case WireType.Int: w.U8(0x26); w.U8(4); break;
                case WireType.BigInt: w.U8(0x26); w.U8(8); break;
                case WireType.SmallInt: w.U8(0x26); w.U8(2); break;
                case WireType.TinyInt: w.U8(0x26); w.U8(1); break;
                case WireType.Bit: w.U8(0x68); w.U8(1); break;
                case WireType.Float: w.U8(0x6D); w.U8(8); break;
                case WireType.Real: w.U8(0x6D); w.U8(4); break;
                case WireType.Decimal: w.U8(0x6A); w.U8(DecimalLength(c.Precision)); w.U8(c.Precision); w.U8(c.Scale); break;
                case WireType.DateTime: w.U8(0x6F); w.U8(8); break;
                case WireType.NVarChar: w.U8(0xE7); w.U16((ushort)(Math.Clamp(c.MaxChars, 1, 4000) * 2)); w.Raw(Collation); break;
                case WireType.NVarCharMax: w.U8(0xE7); w.U16(0xFFFF); w.Raw(Collation); break;
                case WireType.VarBinary: w.U8(0xA5); w.U16(8000); break;
                case WireType.VarBinaryMax: w.U8(0xA5); w.U16(0xFFFF); break;
                case WireType.Guid: w.U8(0x24); w.U8(16); break;
            }
            w.BVarChar(c.Name);
        }
    }

    public static byte DecimalLength(byte precision) => precision <= 9 ? (byte)5 : precision <= 19 ? (byte)9 : precision <= 28 ? (byte)13 : (byte)17;

    public static void Value(TokenWriter w, ResultColumn c, object v)
    {
        bool isNull = v == null || v is DBNull;
        switch (c.Type)
        {
            case WireType.Int:
            case WireType.BigInt:
            case WireType.SmallInt:
            case WireType.TinyInt:
                {
                    byte len = c.Type == WireType.Int ? (byte)4 : c.Type == WireType.BigInt ? (byte)8 : c.Type == WireType.SmallInt ? (byte)2 : (byte)1;
                    if (isNull) { w.U8(0); break; }
                    long l = Convert.ToInt64(v);
                    w.U8(len);
                    if (len == 8) w.I64(l); else if (len == 4) w.I32((int)l); else if (len == 2) w.U16((ushort)(short)l); else w.U8((byte)l);
                    break;
                }
            case WireType.Bit:
                if (isNull) { w.U8(0); break; }
                w.U8(1); w.U8(Convert.ToBoolean(v) ? (byte)1 : (byte)0);
                break;
            case WireType.Float:
                if (isNull) { w.U8(0); break; }
                w.U8(8); w.I64(BitConverter.DoubleToInt64Bits(Convert.ToDouble(v)));
                break;
            case WireType.Real:
                if (isNull) { w.U8(0); break; }
                w.U8(4); w.I32(BitConverter.SingleToInt32Bits(Convert.ToSingle(v)));
                break;
            case WireType.Decimal:
                {
                    if (isNull) { w.U8(0); break; }
                    byte len = DecimalLength(c.Precision);
                    var (neg, mag) = ScaledInteger(v, c.Scale);
                    w.U8(len);
                    w.U8(neg ? (byte)0 : (byte)1);
                    var bytes = mag.ToByteArray(isUnsigned: true, isBigEndian: false);
                    var outb = new byte[len - 1];
                    // A magnitude wider than len - 1 bytes is cut to its low bytes in this stub
                    // and sent anyway, whereas SQL Server raises an arithmetic overflow error
                    // instead of sending a value that does not fit the declared precision.
                    Array.Copy(bytes, outb, Math.Min(bytes.Length, outb.Length));
                    w.Raw(outb);
                    break;
                }
            case WireType.DateTime:
                {
                    if (isNull) { w.U8(0); break; }
                    DateTime d = v is DateTimeOffset dto ? dto.LocalDateTime : Convert.ToDateTime(v);
                    if (d.Kind == DateTimeKind.Utc) d = d.ToLocalTime();
                    int days = (int)Math.Floor((d.Date - Epoch1900).TotalDays);
                    long ticks = (long)Math.Round(d.TimeOfDay.Ticks / (double)TimeSpan.TicksPerSecond * 300.0);
                    if (ticks >= 300L * 86400) { days++; ticks = 0; }
                    w.U8(8); w.I32(days); w.U32((uint)ticks);
                    break;
                }
            case WireType.NVarChar:
                {
                    if (isNull) { w.U16(0xFFFF); break; }
                    var b = Encoding.Unicode.GetBytes(ToText(v));
                    w.U16((ushort)b.Length); w.Raw(b);
                    break;
                }
            case WireType.NVarCharMax:
                if (isNull) { w.U64(ulong.MaxValue); break; }
                Plp(w, Encoding.Unicode.GetBytes(ToText(v)));
                break;
            case WireType.VarBinary:
                {
                    if (isNull) { w.U16(0xFFFF); break; }
                    var b = (byte[])v;
                    w.U16((ushort)b.Length); w.Raw(b);
                    break;
                }
            case WireType.VarBinaryMax:
                if (isNull) { w.U64(ulong.MaxValue); break; }
                Plp(w, (byte[])v);
                break;
            case WireType.Guid:
                if (isNull) { w.U8(0); break; }
                w.U8(16); w.Raw(((Guid)v).ToByteArray());
                break;
        }
    }

    static void Plp(TokenWriter w, byte[] b)
    {
        w.U64((ulong)b.Length);
        if (b.Length > 0) { w.U32((uint)b.Length); w.Raw(b); }
        w.U32(0);
    }

    public static string ToText(object v) => v switch
    {
        string s => s,
        char ch => ch.ToString(),
        DateTime d => d.ToString("yyyy-MM-dd HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture),
        IFormattable f => f.ToString(null, System.Globalization.CultureInfo.InvariantCulture),
        _ => v.ToString()
    };

    /// <summary>The decimal as sign and magnitude of value * 10^scale (rounded half away from zero).</summary>
    public static (bool, BigInteger) ScaledInteger(object v, int scale)
    {
        decimal d = Convert.ToDecimal(v);
        bool neg = d < 0;
        if (neg) d = -d;
        int[] bits = decimal.GetBits(d);
        var mant = new BigInteger((uint)bits[0]) | (new BigInteger((uint)bits[1]) << 32) | (new BigInteger((uint)bits[2]) << 64);
        int vs = (bits[3] >> 16) & 0xFF;
        if (vs < scale) mant *= BigInteger.Pow(10, scale - vs);
        else if (vs > scale)
        {
            var div = BigInteger.Pow(10, vs - scale);
            var q = BigInteger.DivRem(mant, div, out var rem);
            if (rem * 2 >= div) q += 1;
            mant = q;
        }
        if (mant.IsZero) neg = false;
        return (neg, mant);
    }
}
