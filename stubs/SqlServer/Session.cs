// Stands in for Microsoft SQL Server: one TDS client connection, served by one PostgreSQL connection (Npgsql).
using System.Globalization;
using System.Net.Sockets;
using System.Numerics;
using System.Text;
using Npgsql;

/// <summary>
/// Serves one client connection: reads TDS messages, logs in to PostgreSQL with the client's own
/// user name and password, and answers SQL batches and sp_executesql calls by translating the SQL
/// and streaming PostgreSQL's rows back as TDS tokens; unlike SQL Server, it runs no other stored
/// procedures.
/// </summary>
sealed class Session
{
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS
    readonly TcpClient client;
    readonly NetworkStream net;
    readonly Settings cfg;
    readonly int spid;
    readonly MemoryStream o = new();
    NpgsqlConnection? pg;
    int packetSize = 4096;
    byte packetId;
    bool fnMade;

    public Session(TcpClient client, Settings cfg, int spid)
    {
        this.client = client; this.cfg = cfg; this.spid = spid;
        client.NoDelay = true;
        net = client.GetStream();
    }

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, status, msg) = ReadMessage();
                if (msg == null) return;
                if (cfg.Trace) Console.Error.WriteLine($"[{spid}] <- type 0x{type:X2} status 0x{status:X2} {msg.Length} bytes: {Convert.ToHexString(msg, 0, Math.Min(msg.Length, 400))}");
                if ((status & 0x18) != 0 && pg != null) ResetSession();
                switch (type)
                {
                    case 0x12: PreLogin(); break;
                    case 0x10: if (!Login(msg)) return; break;
                    case 0x01: Batch(msg); break;
                    case 0x03: Rpc(msg); break;
                    case 0x06: Done(0xFD, 0x20, 0, 0); Send(true); break;
                    case 0x0E: Done(0xFD, 0, 0, 0); Send(true); break; // transaction manager: acknowledged, not acted on
                    default: Fail(0xFD, 50000, 16, $"TDS message type {type} is not supported"); break;
                }
            }
        }
        catch (Exception e) when (e is IOException or SocketException or ObjectDisposedException) { }
        catch (Exception e) { Console.Error.WriteLine($"[{spid}] {e}"); }
        finally { pg?.Dispose(); client.Dispose(); }
    }

    // ---------- packets ----------
    byte[]? ReadExact(int n)
    {
        var b = new byte[n];
        for (int got = 0; got < n;)
        {
            int r = net.Read(b, got, n - got);
            if (r <= 0) return null;
            got += r;
        }
        return b;
    }

    (byte, byte, byte[]?) ReadMessage()
    {
        var body = new MemoryStream();
        byte type = 0, status = 0;
        for (bool first = true; ; first = false)
        {
            var h = ReadExact(8);
            if (h == null) return (0, 0, null);
            if (first) { type = h[0]; status = h[1]; }
            var data = ReadExact(((h[2] << 8) | h[3]) - 8);
            if (data == null) return (0, 0, null);
            body.Write(data);
            if ((h[1] & 1) != 0) return (type, status, body.ToArray());
        }
    }

    // Sends the pending output as full packets; with eom also the rest, marked end of message.
    void Send(bool eom)
    {
        int max = packetSize - 8, pos = 0, len = (int)o.Length;
        var data = o.GetBuffer();
        while (len - pos > max || eom)
        {
            int n = Math.Min(max, len - pos);
            bool last = eom && pos + n >= len;
            var p = new byte[n + 8];
            p[0] = 4; p[1] = (byte)(last ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
            p[4] = (byte)(spid >> 8); p[5] = (byte)spid; p[6] = ++packetId;
            Buffer.BlockCopy(data, pos, p, 8, n);
            net.Write(p);
            pos += n;
            if (last) break;
        }
        var rest = data.AsSpan(pos, len - pos).ToArray();
        o.SetLength(0); o.Write(rest);
    }

    // ---------- token writers ----------
    void B(byte b) => o.WriteByte(b);
    void U16(int v) { B((byte)v); B((byte)(v >> 8)); }
    void I32(int v) { U16(v); U16(v >> 16); }
    void I64(long v) { I32((int)v); I32((int)(v >> 32)); }
    void Ucs(string s) => o.Write(Encoding.Unicode.GetBytes(s));
    void BVar(string s) { s = s.Length > 255 ? s[..255] : s; B((byte)s.Length); Ucs(s); }
    static int BVarLen(string s) => 1 + 2 * Math.Min(s.Length, 255);

    void Done(byte token, int status, int curCmd, long count)
    {
        B(token); U16(status); U16(curCmd); I64(count);
    }

    void EnvChange(byte type, string newValue, string oldValue)
    {
        B(0xE3); U16(1 + BVarLen(newValue) + BVarLen(oldValue)); B(type); BVar(newValue); BVar(oldValue);
    }

    void Error(int number, byte cls, string text)
    {
        if (text.Length > 4000) text = text[..4000];
        B(0xAA); U16(4 + 1 + 1 + 2 + 2 * text.Length + BVarLen("SQLSTANDIN") + 1 + 4);
        I32(number); B(1); B(cls); U16(text.Length); Ucs(text); BVar("SQLSTANDIN"); B(0); I32(1);
    }

    void Fail(byte doneToken, int number, byte cls, string text)
    {
        Error(number, cls, text);
        Done(doneToken, 0x02, 0, 0);
        Send(true);
    }

    // ---------- pre-login and login ----------
    int[] Ver()
    {
        var p = cfg.Version.Split('.').Select(x => int.TryParse(x, out int v) ? v : 0).ToArray();
        return new[] { p.ElementAtOrDefault(0), p.ElementAtOrDefault(1), p.ElementAtOrDefault(2) };
    }

    void PreLogin()
    {
        var v = Ver();
        // options: VERSION(6) ENCRYPTION(1)=NOT_SUP INSTOPT(1) MARS(1); header 4*5+1 = 21 bytes
        byte[] head = { 0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, 0xFF };
        o.Write(head);
        B((byte)v[0]); B((byte)v[1]); B((byte)(v[2] >> 8)); B((byte)v[2]); B(0); B(0);
        B(2); B(0); B(0);
        Send(true);
    }

    static string LoginString(byte[] m, int at) =>
        Encoding.Unicode.GetString(m, m[at] | m[at + 1] << 8, 2 * (m[at + 2] | m[at + 3] << 8));

    bool Login(byte[] m)
    {
        uint tds = BitConverter.ToUInt32(m, 4);
        packetSize = Math.Clamp(BitConverter.ToInt32(m, 8), 512, 32767);
        string user = LoginString(m, 40), app = LoginString(m, 48), db = LoginString(m, 68);
        int poff = m[44] | m[45] << 8, plen = 2 * (m[46] | m[47] << 8);
        var pw = new byte[plen];
        for (int i = 0; i < plen; i++) { int b = m[poff + i] ^ 0xA5; pw[i] = (byte)((b >> 4) | ((b & 15) << 4)); }
        string password = Encoding.Unicode.GetString(pw);
        // A login to master, or to no database, maps to the PostgreSQL database postgres; any
        // other name is passed on as it stands, so that database must exist in PostgreSQL.
        string pgDb = db == "" || db.Equals("master", StringComparison.OrdinalIgnoreCase) ? "postgres" : db;
        if (cfg.Trace) Console.Error.WriteLine($"[{spid}] LOGIN7 tds=0x{tds:X8} packet={packetSize} user={user} db={db} app={app} flags3=0x{m[27]:X2}");
        try
        {
            var cs = new NpgsqlConnectionStringBuilder
            {
                Host = cfg.PgHost, Port = cfg.PgPort, Username = user, Password = password, Database = pgDb,
                Pooling = false, ApplicationName = app.Length > 0 ? app : "SqlServer stand-in",
            };
            pg = new NpgsqlConnection(cs.ConnectionString);
            pg.Open();
        }
        catch (Exception e)
        {
            bool noDb = e is PostgresException { SqlState: "3D000" };
            Fail(0xFD, noDb ? 4060 : 18456, (byte)(noDb ? 11 : 14), Message(e));
            return false;
        }
        // The TDS version reported is the client's own, capped at 7.4 (0x74000004).
        uint ver = Math.Min(tds, 0x74000004);
        var v = Ver();
        EnvChange(1, db == "" ? "master" : db, "master");
        B(0xE3); U16(1 + 1 + 5 + 1); B(7); B(5); o.Write(Collation); B(0);
        EnvChange(2, "us_english", "");
        EnvChange(4, packetSize.ToString(CultureInfo.InvariantCulture), "4096");
        const string prog = "Microsoft SQL Server";
        B(0xAD); U16(1 + 4 + BVarLen(prog) + 4); B(1);
        B((byte)(ver >> 24)); B((byte)(ver >> 16)); B((byte)(ver >> 8)); B((byte)ver);
        BVar(prog); B((byte)v[0]); B((byte)v[1]); B((byte)(v[2] >> 8)); B((byte)v[2]);
        Done(0xFD, 0, 0, 0);
        Send(true);
        return true;
    }

    void ResetSession()
    {
        using (var c = new NpgsqlCommand("DISCARD ALL", pg)) c.ExecuteNonQuery();
        fnMade = false;
        B(0xE3); U16(3); B(18); B(0); B(0); // reset acknowledged
    }

    static string Message(Exception e) => e switch
    {
        PostgresException p => p.MessageText,
        NpgsqlException { InnerException: { } inner } => inner.Message,
        _ => e.Message,
    };

    // ---------- requests ----------
    static int SkipAllHeaders(byte[] m) => m.Length >= 4 ? BitConverter.ToInt32(m, 0) : 0;

    void Batch(byte[] m)
    {
        int p = SkipAllHeaders(m);
        Execute(Encoding.Unicode.GetString(m, p, m.Length - p), new List<NpgsqlParameter>(), false);
    }

    void Rpc(byte[] m)
    {
        string proc;
        var values = new List<(string Name, object? Value)>();
        try
        {
            int p = SkipAllHeaders(m);
            int nameLen = m[p] | m[p + 1] << 8; p += 2;
            if (nameLen == 0xFFFF) { int id = m[p] | m[p + 1] << 8; p += 2; proc = id == 10 ? "sp_executesql" : "procid " + id; }
            else { proc = Encoding.Unicode.GetString(m, p, nameLen * 2); p += nameLen * 2; }
            p += 2; // option flags
            while (p < m.Length && m[p] < 0x80)
            {
                string name = Encoding.Unicode.GetString(m, p + 1, m[p] * 2); p += 1 + m[p] * 2;
                p++; // status flags
                values.Add((name, Tds.ReadValue(m, ref p)));
            }
        }
        catch (Exception e) { Fail(0xFE, 50000, 16, "cannot read RPC request: " + e.Message); return; }
        if (cfg.Trace) Console.Error.WriteLine($"[{spid}] RPC {proc}: " + string.Join(", ", values.Select(v => $"{v.Name}={v.Value}")));
        // Only sp_executesql runs; any other procedure call gets error 2812, although SQL Server
        // would run the procedure if it existed.
        if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) || values.Count == 0 || values[0].Value is not string sql)
        {
            Fail(0xFE, 2812, 16, $"Could not find stored procedure '{proc}'.");
            return;
        }
        var ps = values.Skip(2).Select(v => new NpgsqlParameter(v.Name.TrimStart('@'), v.Value ?? DBNull.Value)).ToList();
        Execute(sql, ps, true);
    }

    bool AttentionArrived()
    {
        if (client.Available == 0) return false;
        var (type, _, msg) = ReadMessage();
        if (msg == null) throw new IOException("client gone");
        if (cfg.Trace) Console.Error.WriteLine($"[{spid}] <- type 0x{type:X2} while executing");
        return type == 0x06;
    }

    void Execute(string sql, List<NpgsqlParameter> ps, bool rpc)
    {
        byte doneToken = rpc ? (byte)0xFF : (byte)0xFD;
        bool attention = false;
        long affected = -1, rowStart = -1;
        try
        {
            // Statements run as PostgreSQL SQL after translation, so results and error texts
            // follow PostgreSQL, not SQL Server.
            string pgSql = Translator.Translate(sql, cfg.Version);
            if (cfg.Trace) Console.Error.WriteLine($"[{spid}] SQL: {sql}\n[{spid}] PG:  {pgSql}");
            if (!fnMade && pgSql.Contains("pg_temp.columnproperty", StringComparison.Ordinal))
            {
                using var f = new NpgsqlCommand(Translator.ColumnPropertyFunction, pg);
                f.ExecuteNonQuery();
                fnMade = true;
            }
            using var cmd = new NpgsqlCommand(pgSql, pg);
            cmd.Parameters.AddRange(ps.ToArray());
            var run = cmd.ExecuteReaderAsync();
            while (!((IAsyncResult)run).AsyncWaitHandle.WaitOne(50))
                if (!attention && AttentionArrived()) { attention = true; cmd.Cancel(); }
            using (var rd = run.GetAwaiter().GetResult())
            {
                do
                {
                    if (attention) break;
                    if (rd.FieldCount == 0) continue;
                    var cols = Tds.Columns(rd);
                    B(0x81); U16(cols.Length);
                    foreach (var c in cols) Tds.WriteColumn(o, c, Collation);
                    long rows = 0;
                    while (rd.Read())
                    {
                        rowStart = o.Length;
                        B(0xD1);
                        for (int i = 0; i < cols.Length; i++) Tds.WriteValue(o, cols[i], rd.IsDBNull(i) ? null : rd.GetValue(i));
                        rows++;
                        rowStart = -1;
                        Send(false);
                        if (AttentionArrived()) { attention = true; cmd.Cancel(); break; }
                    }
                    if (attention) break;
                    Done(doneToken, 0x11, 0xC1, rows);
                } while (rd.NextResult());
                if (!attention) affected = rd.RecordsAffected;
            }
        }
        catch (Exception e) when (!attention && e is not IOException)
        {
            if (rowStart >= 0) o.SetLength(rowStart);
            Error(ErrorNumber(e), 16, Message(e));
            Done(doneToken, 0x03, 0, 0);
        }
        catch (Exception) when (attention) { }
        if (attention) { Done(0xFD, 0x20, 0, 0); Send(true); return; }
        // The return status is always 0, and no output parameter values are sent back, unlike SQL
        // Server.
        if (rpc) { B(0x79); I32(0); Done(0xFE, affected >= 0 ? 0x10 : 0, 0, Math.Max(affected, 0)); }
        else Done(0xFD, affected >= 0 ? 0x10 : 0, 0, Math.Max(affected, 0));
        Send(true);
    }

    /// <summary>
    /// Only these six PostgreSQL SQLSTATE codes map to SQL Server error numbers; any other error,
    /// including one that does not come from PostgreSQL, reports 50000.
    /// </summary>
    static int ErrorNumber(Exception e) => (e as PostgresException)?.SqlState switch
    {
        "42601" => 102,   // syntax error
        "42P01" => 208,   // invalid object name
        "42703" => 207,   // invalid column name
        "42883" => 195,   // not a recognized function
        "23505" => 2627,  // unique key violation
        "23503" => 547,   // constraint conflict
        _ => 50000,
    };
}
