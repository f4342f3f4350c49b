// SQL Server stand-in for this project: a small TDS server (what Mono's SqlClient sends) that runs each statement on PostgreSQL.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Npgsql;
using NpgsqlTypes;

static class Program
{
    public static string Pg;

    // usage: TdsServer [port] [postgres connection string]
    static void Main(string[] a)
    {
        int port = int.Parse(a.Length > 0 ? a[0] : "1433");
        var b = new NpgsqlConnectionStringBuilder(a.Length > 1 ? a[1] : "Host=127.0.0.1;Port=5433;Username=postgres;Database=brivalin");
        b.Options = "-c DateStyle=ISO,MDY"; // dates arrive as MM/dd/yyyy HH:mm:ss
        Pg = b.ConnectionString;
        var l = new TcpListener(IPAddress.Loopback, port);
        l.Start();
        Console.WriteLine("TDS stand-in listening on 127.0.0.1:" + port);
        while (true)
        {
            var c = l.AcceptTcpClient();
            new Thread(() => new Session(c).Run()) { IsBackground = true }.Start();
        }
    }
}

class Session
{
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS
    static readonly Regex Lex = new Regex(@"'(?:[^']|'')*'|""[^""]*""|--[^\n]*|/\*.*?\*/|@@?\w+|\binsert\b(?=\s)(?!\s+into\b)",
        RegexOptions.IgnoreCase | RegexOptions.Singleline);
    readonly TcpClient c;
    Stream s;
    int pktSize = 4096;
    byte pktId;
    readonly MemoryStream o = new MemoryStream();
    readonly BinaryWriter w;

    public Session(TcpClient c) { this.c = c; w = new BinaryWriter(o); }

    public void Run()
    {
        try
        {
            using (c)
            {
                s = c.GetStream();
                while (true)
                {
                    byte type = 0, status = 0, first = 0xFF;
                    var msg = new MemoryStream();
                    do
                    {
                        var h = ReadN(8);
                        if (h == null) return;
                        type = h[0]; status = h[1];
                        if (first == 0xFF) first = status;
                        msg.Write(ReadN((h[2] << 8 | h[3]) - 8));
                    } while ((status & 1) == 0);
                    Handle(type, first, msg.ToArray());
                }
            }
        }
        catch (Exception e) { Console.Error.WriteLine("session: " + e.Message); }
    }

    byte[] ReadN(int n)
    {
        var b = new byte[n];
        for (int i = 0, k; i < n; i += k)
            if ((k = s.Read(b, i, n - i)) <= 0) return null;
        return b;
    }

    void Handle(byte type, byte status, byte[] d)
    {
        o.SetLength(0);
        if ((status & 0x18) != 0) { w.Write((byte)0xE3); w.Write((ushort)3); w.Write((byte)18); w.Write((ushort)0); } // reset ack
        switch (type)
        {
            case 18: // PRELOGIN: version, encryption = not supported, instance, MARS off
                w.Write(new byte[] { 0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, 0xFF, 15, 0, 7, 0xD0, 0, 0, 2, 0, 0 });
                break;
            case 16: int size = Login(d); Send(); pktSize = size; return;
            case 1: Exec(Encoding.Unicode.GetString(d, BitConverter.ToInt32(d, 0), d.Length - BitConverter.ToInt32(d, 0)), null, false); break;
            case 3: Rpc(d); break;
            // Other message types, such as attention (6), bulk load (7) and transaction manager
            // (14), only get an error here, while SQL Server acts on them and acknowledges a
            // cancel.
            default: Error("unsupported TDS message type " + type); Done(0xFD, 2, 0); break;
        }
        Send();
    }

    /// <summary>
    /// Every login succeeds: the user name and password in the LOGIN7 record are never read, unlike
    /// SQL Server, which checks them.
    /// </summary>
    int Login(byte[] d)
    {
        uint ver = BitConverter.ToUInt32(d, 4);
        int size = BitConverter.ToInt32(d, 8);
        string db = Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, 68), BitConverter.ToUInt16(d, 70) * 2);
        // An empty database name becomes master, whereas SQL Server uses the login's default
        // database.
        if (db == "") db = "master";
        Env(1, db, "master");
        w.Write((byte)0xE3); w.Write((ushort)8); w.Write((byte)7); w.Write((byte)5); w.Write(Collation); w.Write((byte)0);
        long p = Begin(0xAD);
        w.Write((byte)1); w.Write(new[] { (byte)(ver >> 24), (byte)(ver >> 16), (byte)(ver >> 8), (byte)ver });
        BVar("Microsoft SQL Server"); w.Write(new byte[] { 15, 0, 7, 0xD0 });
        End(p);
        if (size < 512 || size > 32767) size = pktSize;
        Env(4, size.ToString(), pktSize.ToString());
        Done(0xFD, 0, 0);
        return size;
    }

    void Rpc(byte[] d)
    {
        int p = BitConverter.ToInt32(d, 0);
        int nl = BitConverter.ToUInt16(d, p); p += 2;
        bool executesql = nl == 0xFFFF && BitConverter.ToUInt16(d, p) == 10; // SqlClient calls sp_executesql by its proc id
        p += 4; // proc id, option flags
        var vals = new List<KeyValuePair<string, object>>();
        try
        {
            while (p < d.Length && d[p] < 0x80)
            {
                string pn = Encoding.Unicode.GetString(d, p + 1, d[p] * 2); p += 1 + d[p] * 2 + 1;
                vals.Add(new KeyValuePair<string, object>(pn, Value(d, ref p)));
            }
        }
        catch (Exception e) { Error("parameter: " + e.Message); Done(0xFE, 2, 0); return; }
        // Only sp_executesql runs; SQL Server would run any procedure named or numbered in the
        // RPC.
        if (!executesql || vals.Count == 0) { Error("only sp_executesql is supported"); Done(0xFE, 2, 0); return; }
        var prm = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        for (int i = 2; i < vals.Count; i++) prm[vals[i].Key] = vals[i].Value;
        // Return status is always 0 and no output parameter values come back, unlike SQL Server,
        // which reports the procedure's status and outputs.
        if (Exec(vals[0].Value as string, prm, true)) { w.Write((byte)0x79); w.Write(0); Done(0xFE, 0, 0); }
    }

    // one parameter value as SqlClient sends it: TYPE_INFO then the value (MS-TDS 2.2.5.4, 2.2.5.5)
    static object Value(byte[] d, ref int p)
    {
        byte t = d[p++];
        int len;
        switch (t)
        {
            case 0x26: case 0x68: case 0x6D: case 0x6F: // intn, bitn, floatn, datetimen
                p++; len = d[p++];
                if (len == 0) return null;
                int i = p; p += len;
                switch (t)
                {
                    case 0x26: return len == 1 ? d[i] : len == 2 ? BitConverter.ToInt16(d, i) : len == 4 ? BitConverter.ToInt32(d, i) : (object)BitConverter.ToInt64(d, i);
                    case 0x68: return d[i] != 0;
                    case 0x6D: return len == 4 ? BitConverter.ToSingle(d, i) : (object)BitConverter.ToDouble(d, i);
                    default: return new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d, i)).AddTicks((long)Math.Round(BitConverter.ToUInt32(d, i + 4) * 100000.0 / 3));
                }
            case 0xE7: // nvarchar
                int max = BitConverter.ToUInt16(d, p); p += 7;
                if (max != 0xFFFF)
                {
                    len = BitConverter.ToUInt16(d, p); p += 2;
                    if (len == 0xFFFF) return null;
                    p += len;
                    return Encoding.Unicode.GetString(d, p - len, len);
                }
                if (BitConverter.ToUInt64(d, p) == ulong.MaxValue) { p += 8; return null; } // PLP
                var ms = new MemoryStream();
                for (p += 8; (len = BitConverter.ToInt32(d, p)) != 0; p += len) { p += 4; ms.Write(d, p, len); }
                p += 4;
                return Encoding.Unicode.GetString(ms.ToArray());
            default: throw new NotSupportedException("TDS type 0x" + t.ToString("X2"));
        }
    }

    // T-SQL -> PostgreSQL: INSERT without INTO, @name -> $n (string literals, quoted names and comments untouched)
    static NpgsqlCommand Translate(string sql, Dictionary<string, object> prm, NpgsqlConnection pg)
    {
        var cmd = new NpgsqlCommand { Connection = pg };
        var idx = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
        cmd.CommandText = Lex.Replace(sql, m =>
        {
            string t = m.Value;
            if (t[0] == '@' && prm != null && prm.TryGetValue(t, out var v))
            {
                if (!idx.TryGetValue(t, out int i))
                {
                    idx[t] = i = idx.Count + 1;
                    cmd.Parameters.Add(v is string || v == null ? new NpgsqlParameter { NpgsqlDbType = NpgsqlDbType.Unknown, Value = v ?? DBNull.Value }
                        : new NpgsqlParameter { Value = v is byte b ? (short)b : v });
                }
                return "$" + i;
            }
            return t.Equals("insert", StringComparison.OrdinalIgnoreCase) ? "insert into" : t;
        });
        return cmd;
    }

    bool Exec(string sql, Dictionary<string, object> prm, bool rpc)
    {
        byte done = rpc ? (byte)0xFF : (byte)0xFD;
        long mark = o.Length, last = -1;
        try
        {
            // Each batch gets a fresh PostgreSQL connection, so temporary tables, session settings
            // and open transactions do not carry over to the next batch as they would within one
            // SQL Server session.
            using var pg = new NpgsqlConnection(Program.Pg);
            pg.Open();
            // The text runs as PostgreSQL SQL; apart from INSERT without INTO and @name
            // parameters, T-SQL syntax is passed through unchanged rather than understood as SQL
            // Server would.
            using var r = Translate(sql, prm, pg).ExecuteReader();
            do
            {
                if (r.FieldCount == 0) continue;
                var k = Meta(r);
                long n = 0;
                for (; r.Read(); n++) Row(r, k);
                last = o.Length + 1;
                Done(done, 0x11, n);
            } while (r.NextResult());
            r.Close();
            if (last < 0) Done(done, (ushort)(r.RecordsAffected >= 0 ? 0x10 : 0) | (rpc ? 1 : 0), Math.Max(r.RecordsAffected, 0));
            else if (!rpc) o.GetBuffer()[last] &= 0xFE; // last result: no DONE_MORE
            return true;
        }
        catch (Exception e)
        {
            o.SetLength(mark);
            Error(e is PostgresException pe ? pe.MessageText : e.Message);
            Done(rpc ? (byte)0xFE : (byte)0xFD, 2, 0);
            return false;
        }
    }

    // COLMETADATA typed from PostgreSQL's columns; returns each column's kind
    char[] Meta(NpgsqlDataReader r)
    {
        var k = new char[r.FieldCount];
        w.Write((byte)0x81); w.Write((ushort)k.Length);
        for (int i = 0; i < k.Length; i++)
        {
            var t = r.GetFieldType(i);
            // Decimal columns go out as float and every other unlisted type as nvarchar(max), all
            // flagged nullable, whereas SQL Server reports each column's declared type and
            // nullability.
            k[i] = t == typeof(short) || t == typeof(int) ? 'i' : t == typeof(long) ? 'l' : t == typeof(bool) ? 'b' : t == typeof(float) ? 'f'
                : t == typeof(double) || t == typeof(decimal) ? 'd' : t == typeof(DateTime) ? 't' : 's';
            w.Write(0); w.Write((ushort)1); // user type, flags: nullable
            switch (k[i])
            {
                case 'i': w.Write((byte)0x26); w.Write((byte)4); break;
                case 'l': w.Write((byte)0x26); w.Write((byte)8); break;
                case 'b': w.Write((byte)0x68); w.Write((byte)1); break;
                case 'f': w.Write((byte)0x6D); w.Write((byte)4); break;
                case 'd': w.Write((byte)0x6D); w.Write((byte)8); break;
                case 't': w.Write((byte)0x6F); w.Write((byte)8); break;
                default: w.Write((byte)0xE7); w.Write((ushort)0xFFFF); w.Write(Collation); break; // nvarchar(max)
            }
            BVar(r.GetName(i));
        }
        return k;
    }

    void Row(NpgsqlDataReader r, char[] k)
    {
        w.Write((byte)0xD1);
        for (int i = 0; i < k.Length; i++)
        {
            object v = r.IsDBNull(i) ? null : k[i] == 's' ? Convert.ToString(r.GetValue(i), CultureInfo.InvariantCulture) : r.GetValue(i);
            if (v == null) { if (k[i] == 's') w.Write(ulong.MaxValue); else w.Write((byte)0); continue; }
            switch (k[i])
            {
                case 'i': w.Write((byte)4); w.Write(Convert.ToInt32(v)); break;
                case 'l': w.Write((byte)8); w.Write((long)v); break;
                case 'b': w.Write((byte)1); w.Write((bool)v ? (byte)1 : (byte)0); break;
                case 'f': w.Write((byte)4); w.Write((float)v); break;
                case 'd': w.Write((byte)8); w.Write(Convert.ToDouble(v)); break;
                case 't':
                    var dt = (DateTime)v;
                    int days = (dt.Date - new DateTime(1900, 1, 1)).Days;
                    long ticks = (long)Math.Round(dt.TimeOfDay.Ticks * 3 / 100000.0);
                    if (ticks >= 25920000) { days++; ticks = 0; }
                    w.Write((byte)8); w.Write(days); w.Write((uint)ticks); break;
                default:
                    var b = Encoding.Unicode.GetBytes((string)v);
                    w.Write((ulong)b.Length);
                    if (b.Length > 0) { w.Write(b.Length); w.Write(b); }
                    w.Write(0); break;
            }
        }
    }

    void Done(byte token, int status, long count) { w.Write(token); w.Write((ushort)status); w.Write((ushort)0); w.Write(count); }

    void Error(string msg)
    {
        long p = Begin(0xAA);
        w.Write(50000); w.Write((byte)1); w.Write((byte)16);
        w.Write((ushort)msg.Length); w.Write(Encoding.Unicode.GetBytes(msg));
        BVar("TdsServer"); BVar(""); w.Write(1);
        End(p);
    }

    void Env(byte type, string nv, string ov) { long p = Begin(0xE3); w.Write(type); BVar(nv); BVar(ov); End(p); }
    void BVar(string v) { w.Write((byte)v.Length); w.Write(Encoding.Unicode.GetBytes(v)); }
    long Begin(byte token) { w.Write(token); w.Write((ushort)0); return o.Length; }
    void End(long p) { var b = o.GetBuffer(); int n = (int)(o.Length - p); b[p - 2] = (byte)n; b[p - 1] = (byte)(n >> 8); }

    // the buffered reply as tabular-result packets of the agreed size
    void Send()
    {
        var b = o.GetBuffer();
        int n = (int)o.Length, chunk = pktSize - 8;
        for (int i = 0; i == 0 || i < n; i += chunk)
        {
            int len = Math.Min(chunk, n - i);
            bool eom = i + chunk >= n;
            s.Write(new byte[] { 4, (byte)(eom ? 1 : 0), (byte)((len + 8) >> 8), (byte)(len + 8), 0, 0, pktId++, 0 });
            s.Write(b, i, len);
        }
        s.Flush();
    }
}
