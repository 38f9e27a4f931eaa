// Stands in for Microsoft's ADO library (ADODB): Connection, run on System.Data.SqlClient, with the
// code's ODBC/OLE DB/DSN connection strings mapped to SqlClient ones.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Runtime.InteropServices;

namespace ADODB
{
    static class Ado
    {
        internal const int E_FAIL = -2147467259;
        // ADO's own errors are 0x800A0000 + number, which VB's Err.Number shows as the number.
        internal static COMException Err(int number, string text) => new COMException(text, unchecked((int)0x800A0000) | number);
        internal static COMException NoRecord() => Err(3021, "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.");
        internal static COMException Closed() => Err(3704, "Operation is not allowed when the object is closed.");
        internal static COMException IsOpen() => Err(3705, "Operation is not allowed when the object is open.");
        internal static COMException ReadOnly() => Err(3251, "Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.");
        internal static COMException Wrap(Exception e) => e as COMException
            ?? new COMException(e is SqlException s && s.Errors.Count > 0 ? s.Errors[0].Message : e.Message, E_FAIL);
        internal static bool Missing(object o) => o is null || o is System.Reflection.Missing;
    }

    public class Connection
    {
        internal SqlConnection Sql;
        public string ConnectionString { get; set; } = "";
        public CursorLocationEnum CursorLocation { get; set; } = CursorLocationEnum.adUseServer;
        public int State => Sql is null ? (int)ObjectStateEnum.adStateClosed : (int)ObjectStateEnum.adStateOpen;

        /// <summary>
        /// Options is ignored, so the connection always opens synchronously, unlike ADO with
        /// adAsyncConnect.
        /// </summary>
        public void Open(string ConnectionString = "", string UserID = "", string Password = "", int Options = -1)
        {
            if (Sql != null) throw Ado.IsOpen();
            if (!string.IsNullOrEmpty(ConnectionString)) this.ConnectionString = ConnectionString;
            var c = new SqlConnection(Map(this.ConnectionString, UserID, Password));
            try { c.Open(); }
            catch (Exception e) { c.Dispose(); throw Ado.Wrap(e); }
            Sql = c;
        }

        // A Connection the program drops unclosed is closed when it is collected, as ADO's COM object is when released.
        ~Connection() { try { Sql?.Dispose(); } catch (Exception) { } }

        public void Close()
        {
            if (Sql is null) throw Ado.Closed();
            Sql.Dispose();
            Sql = null; tran = null;
        }

        public Recordset Execute(string CommandText, [Optional] ref object RecordsAffected, int Options = -1)
        {
            var rs = new Recordset { LockType = LockTypeEnum.adLockReadOnly };
            RecordsAffected = rs.Load(this, CommandText, null);
            return rs;
        }

        /// <summary>
        /// Schema, Restrictions and SchemaID are ignored: each call gives every row of
        /// INFORMATION_SCHEMA.TABLES in four columns, unlike ADO, which returns the schema asked
        /// for, narrowed by the restrictions.
        /// </summary>
        public Recordset OpenSchema(SchemaEnum Schema, object Restrictions = null, object SchemaID = null)
        {
            var rs = new Recordset();
            rs.Open("SELECT TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, TABLE_TYPE FROM INFORMATION_SCHEMA.TABLES", this,
                CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockReadOnly);
            return rs;
        }

        // A transaction on the connection: every command run on it until the commit or rollback takes part.
        SqlTransaction tran;
        public int BeginTrans() { if (Sql is null) throw Ado.Closed(); tran = Sql.BeginTransaction(); return 1; }
        public void CommitTrans() { tran?.Commit(); tran = null; }
        public void RollbackTrans() { tran?.Rollback(); tran = null; }

        internal SqlCommand Command(string sql)
        {
            if (Sql is null) throw Ado.Err(3709, "The connection cannot be used to perform this operation. It is either closed or invalid in this context.");
            var c = Sql.CreateCommand();
            c.Transaction = tran;
            c.CommandText = sql;
            // Each command runs with no timeout, unlike ADO, where CommandTimeout (30 seconds by
            // default) ends a command that runs too long.
            c.CommandTimeout = 0;
            return c;
        }

        // ODBC ("Driver=SQL Server;Server=..;UID=..;PWD=..;DATABase=.."), OLE DB ("Provider=SQLOLEDB;Data Source=..;
        // Initial Catalog=..") and DSN ("DSN=name;..", read from unixODBC's odbc.ini) strings, to a SqlClient string.
        internal static string Map(string cs, string user, string password)
        {
            var d = Parse(cs);
            // Only SQL Server providers pass; any other Provider raises 3706 here, where ADO would
            // load that provider if it is installed.
            if (d.TryGetValue("provider", out var prov))
            {
                if (prov.StartsWith("MSDASQL", StringComparison.OrdinalIgnoreCase) && d.TryGetValue("extended properties", out var ext))
                    foreach (var kv in Parse(ext)) d[kv.Key] = kv.Value;
                else if (!prov.StartsWith("SQLOLEDB", StringComparison.OrdinalIgnoreCase) && !prov.StartsWith("SQLNCLI", StringComparison.OrdinalIgnoreCase)
                         && !prov.StartsWith("MSOLEDBSQL", StringComparison.OrdinalIgnoreCase) && !prov.StartsWith("MSDASQL", StringComparison.OrdinalIgnoreCase))
                    throw Ado.Err(3706, "Provider cannot be found. It may not be properly installed.");
            }
            if (!d.ContainsKey("provider") && !d.ContainsKey("driver") && !(d.TryGetValue("dsn", out var name) && name.Length > 0))
                throw new COMException("[Microsoft][ODBC Driver Manager] Data source name not found and no default driver specified", Ado.E_FAIL);
            if (d.TryGetValue("dsn", out var dsn) && dsn.Length > 0)
                foreach (var kv in Dsn(dsn)) if (!d.ContainsKey(kv.Key)) d[kv.Key] = kv.Value;
            string Get(params string[] keys)
            {
                foreach (var k in keys) if (d.TryGetValue(k, out var v) && v.Length > 0) return v;
                return null;
            }
            var b = new SqlConnectionStringBuilder { Pooling = false };
            var server = Get("server", "data source", "address", "addr", "network address", "servername") ?? "localhost";
            // A named instance after the backslash is dropped, so the connection goes to the
            // host's default instance or the given port, unlike the real drivers, which reach the
            // named instance.
            if (server.IndexOf('\\') >= 0) server = server.Substring(0, server.IndexOf('\\'));
            if (server == "." || server.Equals("(local)", StringComparison.OrdinalIgnoreCase)) server = "localhost";
            var port = Get("port");
            b.DataSource = port != null && server.IndexOf(',') < 0 ? server + "," + port : server;
            var db = Get("database", "initial catalog");
            if (db != null) b.InitialCatalog = db;
            var trusted = Get("trusted_connection", "integrated security");
            var uid = string.IsNullOrEmpty(user) ? Get("uid", "user id", "user") : user;
            var pwd = string.IsNullOrEmpty(user) ? Get("pwd", "password") : password;
            if (uid != null && !(trusted != null && (trusted.Equals("yes", StringComparison.OrdinalIgnoreCase)
                || trusted.Equals("true", StringComparison.OrdinalIgnoreCase) || trusted.Equals("sspi", StringComparison.OrdinalIgnoreCase))))
            { b.UserID = uid; b.Password = pwd ?? ""; }
            else b.IntegratedSecurity = true;
            var app = Get("app", "application name");
            if (app != null) b.ApplicationName = app;
            var wsid = Get("wsid", "workstation id");
            if (wsid != null) b.WorkstationID = wsid;
            return b.ConnectionString;
        }

        // key=value;... with values that may be quoted ("..", '..') or braced ({..}); keys lower-cased.
        static Dictionary<string, string> Parse(string s)
        {
            var d = new Dictionary<string, string>();
            int i = 0;
            while (i < s.Length)
            {
                int eq = s.IndexOf('=', i);
                if (eq < 0) break;
                var key = s.Substring(i, eq - i).Trim().TrimStart(';').Trim().ToLowerInvariant();
                i = eq + 1;
                while (i < s.Length && s[i] == ' ') i++;
                string val;
                if (i < s.Length && (s[i] == '"' || s[i] == '\'' || s[i] == '{'))
                {
                    char close = s[i] == '{' ? '}' : s[i];
                    int end = s.IndexOf(close, i + 1);
                    if (end < 0) end = s.Length;
                    val = s.Substring(i + 1, end - i - 1);
                    i = end + 1;
                    int semi = s.IndexOf(';', Math.Min(i, s.Length));
                    i = semi < 0 ? s.Length : semi + 1;
                }
                else
                {
                    int semi = s.IndexOf(';', i);
                    if (semi < 0) semi = s.Length;
                    val = s.Substring(i, semi - i);
                    i = semi + 1;
                }
                if (key.Length > 0) d[key] = val.Trim();
            }
            return d;
        }

        // The DSN's section in $ODBCINI, ~/.odbc.ini, $ODBCSYSINI/odbc.ini or /etc/odbc.ini.
        static Dictionary<string, string> Dsn(string dsn)
        {
            var sysDir = Environment.GetEnvironmentVariable("ODBCSYSINI");
            var files = new[] { Environment.GetEnvironmentVariable("ODBCINI"),
                Path.Combine(Environment.GetEnvironmentVariable("HOME") ?? "/", ".odbc.ini"),
                string.IsNullOrEmpty(sysDir) ? null : Path.Combine(sysDir, "odbc.ini"), "/etc/odbc.ini" };
            foreach (var f in files)
            {
                if (string.IsNullOrEmpty(f) || !File.Exists(f)) continue;
                var d = new Dictionary<string, string>();
                bool inSection = false, found = false;
                foreach (var raw in File.ReadAllLines(f))
                {
                    var l = raw.Trim();
                    if (l.Length == 0 || l[0] == '#' || l[0] == ';') continue;
                    if (l[0] == '[') { inSection = l.Trim('[', ']').Trim().Equals(dsn, StringComparison.OrdinalIgnoreCase); found |= inSection; continue; }
                    int eq = l.IndexOf('=');
                    if (inSection && eq > 0) d[l.Substring(0, eq).Trim().ToLowerInvariant()] = l.Substring(eq + 1).Trim();
                }
                if (found) return d;
            }
            throw new COMException("[Microsoft][ODBC Driver Manager] Data source name not found and no default driver specified", Ado.E_FAIL);
        }
    }

    public class ConnectionClass : Connection { }
}
