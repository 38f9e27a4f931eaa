// Stands in for Microsoft SQL Server (2008 R2): a TDS server on 127.0.0.1:1433 whose databases live in MariaDB.
using System.Buffers.Binary;
using System.Net;
using System.Net.Sockets;
using System.Text;
using MySqlConnector;

namespace SqlServerStandIn;

static class Program
{
    public const string Version = "Microsoft SQL Server 2008 R2 (RTM) - 10.50.1600.1 (X64) \n\tApr  2 2010 15:48:46 \n\tCopyright (c) Microsoft Corporation\n\tExpress Edition (64-bit) on Windows NT 6.1 <X64> (Build 7601: Service Pack 1)\n";
    public static string MyConn;
    public static string DataRoot;     // folder that holds the programs' C:/... paths (BACKUP DATABASE)
    static int spid = 50;

    static void Main()
    {
        string sock = Environment.GetEnvironmentVariable("MARIADB_SOCKET");
        var b = new MySqlConnectionStringBuilder
        {
            Server = string.IsNullOrEmpty(sock) ? "127.0.0.1" : sock,
            Port = 3306, UserID = "root", Password = "", AllowUserVariables = true, ConvertZeroDateTime = true,
            GuidFormat = MySqlGuidFormat.Char36, TreatTinyAsBoolean = true, CharacterSet = "utf8mb4", DefaultCommandTimeout = 0,
            Pooling = true, MaximumPoolSize = 200, UseAffectedRows = false, AllowPublicKeyRetrieval = true, NoBackslashEscapes = true,
        };
        if (!string.IsNullOrEmpty(sock)) b.ConnectionProtocol = MySqlConnectionProtocol.UnixSocket;
        MyConn = b.ConnectionString;
        DataRoot = Environment.GetEnvironmentVariable("SQLSERVER_DATA") ?? Directory.GetCurrentDirectory();
        Catalog.Init();
        int port = int.TryParse(Environment.GetEnvironmentVariable("SQLSERVER_PORT"), out var p) ? p : 1433;
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
        listener.Start();
        Console.WriteLine($"{DateTime.Now:s} listening on 127.0.0.1:{port}");
        while (true)
        {
            var c = listener.AcceptTcpClient();
            int id = Interlocked.Increment(ref spid);
            new Thread(() => new Session(c, id).Run()) { IsBackground = true }.Start();
        }
    }
}

partial class Session
{
    readonly TcpClient client; readonly NetworkStream net; readonly int spid;
    int packetSize = 4096;
    readonly TdsWriter Out = new();
    byte[] txId = new byte[8];
    long txCounter;
    string loginDb = "master";
    string login = "sa", host = "";

    public Session(TcpClient c, int spid) { client = c; net = c.GetStream(); this.spid = spid; c.NoDelay = true; }

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, status, msg) = ReadMessage();
                if (msg == null) break;
                Out.Clear();
                switch (type)
                {
                    case 0x12: PreLogin(); break;
                    case 0x10: if (!Login(msg)) { Send(); return; } break;
                    case 0x01:
                        {
                            if ((status & 0x18) != 0) Reset();
                            var r = new TdsReader(msg); SkipHeaders(r);
                            string sql = Encoding.Unicode.GetString(msg, r.P, msg.Length - r.P);
                            RunBatch(sql, null, false);
                            break;
                        }
                    case 0x03: if ((status & 0x18) != 0) Reset(); Rpc(msg); break;
                    case 0x06: Out.Done(0xFD, TdsWriter.DoneAttn, 0, 0); break;
                    case 0x0E: TransactionManager(msg); break;
                    default: return;
                }
                lock (attnLock)
                    if (attention) { attention = false; Out.Done(0xFD, TdsWriter.DoneAttn, 0, 0); }
                Send();
            }
        }
        catch (IOException) { }
        catch (SocketException) { }
        catch (Exception e) { Console.WriteLine($"{DateTime.Now:s} spid {spid}: {e}"); }
        finally { try { My?.Dispose(); } catch { } client.Dispose(); }
    }

    (int type, int status, byte[] msg) ReadMessage()
    {
        var ms = new MemoryStream(); int type = -1, status0 = 0;
        var h = new byte[8];
        while (true)
        {
            if (!ReadFull(h, 8)) return (0, 0, null);
            int len = BinaryPrimitives.ReadUInt16BigEndian(h.AsSpan(2));
            var body = new byte[len - 8];
            if (!ReadFull(body, body.Length)) return (0, 0, null);
            if (type < 0) { type = h[0]; status0 = h[1]; }
            ms.Write(body);
            if ((h[1] & 1) != 0) return (type, status0, ms.ToArray());
        }
    }

    bool ReadFull(byte[] b, int n)
    {
        int o = 0;
        while (o < n) { int k = net.Read(b, o, n - o); if (k <= 0) return false; o += k; }
        return true;
    }

    void Send(int type = 0x04)
    {
        var data = Out.ToArray(); int max = packetSize - 8, o = 0; byte id = 1;
        do
        {
            int n = Math.Min(max, data.Length - o);
            var p = new byte[n + 8];
            p[0] = (byte)type; p[1] = (byte)(o + n >= data.Length ? 1 : 0);
            BinaryPrimitives.WriteUInt16BigEndian(p.AsSpan(2), (ushort)(n + 8));
            BinaryPrimitives.WriteUInt16BigEndian(p.AsSpan(4), (ushort)spid);
            p[6] = id++;
            Array.Copy(data, o, p, 8, n);
            net.Write(p);
            o += n;
        } while (o < data.Length);
        Out.Clear();
    }

    static void SkipHeaders(TdsReader r)
    {
        // ALL_HEADERS (TDS 7.2+): total length including itself; absent when the first dword is too small to be one.
        int save = r.P; int total = r.I32();
        if (total < 4) { r.P = save; return; }
        r.P = save + total;
    }

    void PreLogin()
    {
        // VERSION 10.50.1600, ENCRYPTION = NOT_SUP, INSTOPT, THREADID, MARS off
        var opts = new (int tok, byte[] data)[]
        {
            (0, new byte[] { 10, 50, 0x06, 0x40, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }),
            (3, Array.Empty<byte>()), (4, new byte[] { 0 })
        };
        // The encryption option is answered as not supported, so a client that demands encryption
        // fails here and any other sends its login in clear. SQL Server instead offers encryption,
        // at least for the login packet.
        int off = opts.Length * 5 + 1;
        foreach (var (tok, data) in opts) { Out.B(tok); Out.B(off >> 8); Out.B(off & 0xFF); Out.B(data.Length >> 8); Out.B(data.Length & 0xFF); off += data.Length; }
        Out.B(0xFF);
        foreach (var (_, data) in opts) Out.Bytes(data);
    }

    bool Login(byte[] m)
    {
        var r = new TdsReader(m);
        string Str(int at) { int o = BinaryPrimitives.ReadUInt16LittleEndian(m.AsSpan(at)), n = BinaryPrimitives.ReadUInt16LittleEndian(m.AsSpan(at + 2)); return Encoding.Unicode.GetString(m, o, n * 2); }
        uint tds = BinaryPrimitives.ReadUInt32LittleEndian(m.AsSpan(4));
        int ps = BinaryPrimitives.ReadInt32LittleEndian(m.AsSpan(8));
        bool integrated = (m[25] & 0x80) != 0;
        host = Str(36);
        // The password in the login record is never read or checked, so any password is accepted.
        // SQL Server rejects a wrong one with error 18456.
        string user = Str(40);
        string db = Str(68);
        login = integrated || user == "" ? Environment.GetEnvironmentVariable("USER") ?? "dbo" : user;   // SSPI token accepted as it is
        if (string.IsNullOrEmpty(db)) db = "master";
        int sspi = BinaryPrimitives.ReadUInt16LittleEndian(m.AsSpan(80));
        Console.WriteLine($"{DateTime.Now:s} spid {spid}: login {(integrated ? $"integrated, SSPI token {sspi} bytes" : "user " + user)}, database {db}");
        try { My = new MySqlConnection(Program.MyConn); My.Open(); InitMy(); }
        catch (Exception e)
        {
            Out.Message(true, 18456, 14, $"Login failed for user '{login}'. ({e.Message})", Server);
            Out.Done(0xFD, TdsWriter.DoneError, 0, 0); return false;
        }
        string real = Catalog.DbName(My, db);
        if (real == null)
        {
            Out.Message(true, 4060, 11, $"Cannot open database \"{db}\" requested by the login. The login failed.", Server);
            Out.Message(true, 18456, 14, $"Login failed for user '{login}'.", Server);
            Out.Done(0xFD, TdsWriter.DoneError, 0, 0); return false;
        }
        MyExec($"USE `{Catalog.Lower(real)}`");
        Db = loginDb = real;
        if (ps >= 512 && ps <= 32767) packetSize = ps;
        Out.EnvChange(1, Db, "master");
        Out.Message(false, 5701, 0, $"Changed database context to '{Db}'.", Server);
        Out.EnvChange(2, "us_english", "");
        Out.Message(false, 5703, 0, "Changed language setting to us_english.", Server);
        Out.EnvChangeBytes(7, TdsWriter.Collation, Array.Empty<byte>());
        Out.LoginAck(tds >= 0x730B0003 ? 0x730B0003 : tds);
        Out.EnvChange(4, packetSize.ToString(), "4096");
        Out.Done(0xFD, 0, 0, 0);
        return true;
    }

    static string Server => Environment.MachineName.ToUpperInvariant();

    void Reset()
    {
        if (inTran) { try { MyExec("ROLLBACK"); } catch { } inTran = false; }
        if (!Db.Equals(loginDb, StringComparison.OrdinalIgnoreCase)) { try { MyExec($"USE `{Catalog.Lower(loginDb)}`"); Db = loginDb; } catch { } }
        NoCount = false; Locals.Clear(); LocalTypes.Clear(); identityInsert = null;
        Out.EnvChangeBytes(18, Array.Empty<byte>(), Array.Empty<byte>());
    }

    void TransactionManager(byte[] m)
    {
        var r = new TdsReader(m); SkipHeaders(r);
        int req = r.U16();
        switch (req)
        {
            case 5: BeginTran(); break;
            case 7: case 8:
                {
                    int nl = r.End ? 0 : r.U8(); if (nl > 0) r.Bytes(nl * 2);
                    bool again = !r.End && (r.U8() & 1) != 0;
                    EndTran(req == 7);
                    if (again) BeginTran();
                    break;
                }
            // A savepoint request is accepted here but has no effect, so a later rollback cannot
            // return to it. SQL Server records the savepoint so that a later rollback can return
            // to it.
            case 9: break;   // save point
            case 0: Out.Message(true, 8501, 16, "MSDTC is not available on this server.", Server); Out.Done(0xFD, TdsWriter.DoneError, 0, 0); return;
        }
        Out.Done(0xFD, 0, 0, 0);
    }

    bool inTran;
    void BeginTran()
    {
        if (inTran) return;
        MyExec("START TRANSACTION"); inTran = true;
        txId = BitConverter.GetBytes(++txCounter + ((long)spid << 32));
        Out.EnvChangeBytes(8, txId, Array.Empty<byte>());
    }
    void EndTran(bool commit)
    {
        MyExec(commit ? "COMMIT" : "ROLLBACK");
        if (!inTran) return;
        inTran = false;
        Out.EnvChangeBytes(commit ? 9 : 10, Array.Empty<byte>(), txId);
    }

    readonly Dictionary<int, (string stmt, string decl)> prepared = new();

    void Rpc(byte[] m)
    {
        var r = new TdsReader(m); SkipHeaders(r);
        while (!r.End)
        {
            int nl = r.U16(); string name; int procId = 0;
            if (nl == 0xFFFF) { procId = r.U16(); name = ""; } else name = r.UStr(nl);
            r.U16();
            var pars = new List<(string name, object val)>();
            while (!r.End)
            {
                byte nb = m[r.P];
                if (nb == 0xFF || nb == 0xFE || nb == 0x80) { r.U8(); break; }
                string pn = r.UStr(r.U8()); r.U8();
                pars.Add((pn, r.TypedValue()));
            }
            bool more = !r.End;
            string pname = name.Split('.').Last().Trim('[', ']').ToLowerInvariant();
            if (procId == 10) pname = "sp_executesql";
            else if (procId == 13) pname = "sp_prepexec";
            else if (procId == 11) pname = "sp_prepare";
            else if (procId == 12) pname = "sp_execute";
            else if (procId == 15) pname = "sp_unprepare";
            else if (procId != 0) pname = "sp_cursor" + procId;
            int errBefore = errors;
            switch (pname)
            {
                case "sp_executesql":
                    RunBatch(pars.Count > 0 ? pars[0].val as string ?? "" : "", Named(pars, 2), true, pars.Count > 1 ? pars[1].val as string : null);
                    Out.ReturnStatus(0);
                    break;
                case "sp_prepexec":
                case "sp_prepare":
                    {
                        string decl = pars.Count > 1 ? pars[1].val as string : null, stmt = pars.Count > 2 ? pars[2].val as string ?? "" : "";
                        int h = prepared.Count + 1; prepared[h] = (stmt, decl);
                        if (pname == "sp_prepexec") RunBatch(stmt, Named(pars, 3), true, decl);
                        Out.ReturnStatus(0);
                        Out.ReturnValue(0, pars.Count > 0 ? pars[0].name : "@handle", h);
                        break;
                    }
                case "sp_execute":
                    {
                        int h = pars.Count > 0 ? Convert.ToInt32(pars[0].val) : 0;
                        if (prepared.TryGetValue(h, out var p)) RunBatch(p.stmt, Named(pars, 1), true, p.decl);
                        else { Error(8179, $"Could not find prepared statement with handle {h}."); }
                        Out.ReturnStatus(0);
                        break;
                    }
                // The handle stays in the prepared table, so a later sp_execute with it still
                // runs. SQL Server frees the handle and answers its further use with error 8179.
                case "sp_unprepare": Out.ReturnStatus(0); break;
                case "sp_reset_connection": Reset(); break;
                default:
                    {
                        var toks = new List<Tok>();
                        foreach (var (pn, v) in pars)
                        {
                            if (toks.Count > 0) toks.Add(new Tok(TK.Comma, ","));
                            if (!string.IsNullOrEmpty(pn)) { toks.Add(new Tok(TK.Var, pn)); toks.Add(new Tok(TK.Op, "=")); }
                            toks.Add(Literal(v));
                        }
                        inProc = true;
                        try { ExecProc(name, toks); } catch (SqlError e) { Error(e.Number, e.Message, e.Class); } catch (MySqlException e) { MyError(e); }
                        inProc = false;
                        Out.ReturnStatus(errors > errBefore ? -6 : 0);
                        break;
                    }
            }
            Out.Done(0xFE, (more ? TdsWriter.DoneMore : 0) | (errors > errBefore ? TdsWriter.DoneError : 0), 0, 0);
        }
    }

    static Dictionary<string, object> Named(List<(string name, object val)> pars, int from)
    {
        var d = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        for (int i = from; i < pars.Count; i++) d[pars[i].name.StartsWith('@') ? pars[i].name : "@" + pars[i].name] = pars[i].val;
        return d;
    }
}
