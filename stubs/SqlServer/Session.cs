// Stand-in for Microsoft SQL Server: one client connection. Logs in against PostgreSQL roles, runs
// SQL batches, RPC calls and transaction requests, and writes the replies as TDS tokens. T-SQL
// statements run one at a time: control flow, variables, transactions and the system procedures
// are handled here, everything else is translated (Translator) and run on PostgreSQL.
using Microsoft.SqlServer.TransactSql.ScriptDom;
using Npgsql;
using NpgsqlTypes;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn;

sealed class SqlError : Exception
{
    public readonly int Number; public readonly byte Severity, State;
    public SqlError(int number, string message, byte severity = 16, byte state = 1) : base(message) { Number = number; Severity = severity; State = state; }
}

sealed class Var { public string Type; public object Value; }

sealed class Scope
{
    public readonly Dictionary<string, Var> Vars = new(StringComparer.OrdinalIgnoreCase);
    public string ProcName = "";
}

sealed class ReturnSignal : Exception { public readonly int? Value; public ReturnSignal(int? v) { Value = v; } }
sealed class BreakSignal : Exception { }
sealed class ContinueSignal : Exception { }

sealed partial class Session
{
    readonly TcpClient _client;
    readonly TdsChannel _ch;
    static long _nextSpid = 51, _nextTx = 1;
    readonly long _spid = Interlocked.Increment(ref _nextSpid);

    string _login = "", _role = "", _user = "dbo", _db = "master", _dbName = "master";
    bool _sysadmin, _nocount;
    NpgsqlConnection _pg;
    NpgsqlTransaction _tx;
    int _tranCount;
    byte[] _txDescriptor = new byte[8];
    long _rowCount;
    TokenWriter _w;
    bool _batchError;
    SqlError _lastError;

    public Session(TcpClient client) { _client = client; _ch = new TdsChannel(client.GetStream()); }

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, data) = _ch.ReadMessage();
                _w = new TokenWriter();
                if ((_ch.Status & 0x08) != 0 && type is TdsPacket.SqlBatch or TdsPacket.Rpc or TdsPacket.TransactionManager) ResetConnection();
                switch (type)
                {
                    case TdsPacket.PreLogin: PreLogin(); break;
                    case TdsPacket.Login7: if (!Login(data)) { _ch.Send(_w.Buffer.ToArray()); return; } break;
                    case TdsPacket.SqlBatch: Batch(data); break;
                    case TdsPacket.Rpc: Rpc(data); break;
                    case TdsPacket.TransactionManager: TransactionManager(data); break;
                    // An attention is only acknowledged here. Each request runs to its end before
                    // the next message is read, so nothing is left to cancel, whereas SQL Server
                    // stops the request that is running.
                    case TdsPacket.Attention: _w.Done(0xFD, TokenWriter.DoneAttn, 0, 0); break;
                    default: _w.Message(true, 0, 1, 16, $"TDS message type {type} is not handled by the stand-in", Program.ServerName, "", 1); _w.Done(0xFD, TokenWriter.DoneError, 0, 0); break;
                }
                _ch.Send(_w.Buffer.ToArray());
            }
        }
        catch (EndOfStreamException) { }
        catch (IOException) { }
        catch (Exception ex) { Console.Error.WriteLine($"[{_spid}] {ex}"); }
        finally
        {
            try { _tx?.Rollback(); } catch { }
            _pg?.Dispose();
            _client.Dispose();
        }
    }

    // ---- PRELOGIN / LOGIN7 ----------------------------------------------------------------

    void PreLogin()
    {
        // VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS; then the terminator.
        var opts = new (byte token, byte[] data)[]
        {
            (0x00, new byte[] { 12, 0, 0x07, 0xD0, 0, 0 }),
            (0x01, new byte[] { 0x02 }),
            (0x02, new byte[] { 0x00 }),
            (0x03, new byte[] { 0, 0, 0, 0 }),
            (0x04, new byte[] { 0x00 }),
        };
        int offset = opts.Length * 5 + 1;
        var head = new MemoryStream(); var body = new MemoryStream();
        foreach (var (token, data) in opts)
        {
            head.WriteByte(token);
            head.WriteByte((byte)(offset >> 8)); head.WriteByte((byte)offset);
            head.WriteByte((byte)(data.Length >> 8)); head.WriteByte((byte)data.Length);
            body.Write(data); offset += data.Length;
        }
        head.WriteByte(0xFF);
        _w.Bytes(head.ToArray()); _w.Bytes(body.ToArray());
    }

    static string Field(byte[] d, int at, bool password = false)
    {
        int off = d[at] | (d[at + 1] << 8), len = d[at + 2] | (d[at + 3] << 8);
        if (len == 0) return "";
        var bytes = d.AsSpan(off, len * 2).ToArray();
        if (password)
            for (int i = 0; i < bytes.Length; i++) { int x = bytes[i] ^ 0xA5; bytes[i] = (byte)(((x & 0x0F) << 4) | (x >> 4)); }
        return Encoding.Unicode.GetString(bytes);
    }

    void LoginFailed(string user, string reason)
    {
        Console.Error.WriteLine($"[{_spid}] login failed for '{user}': {reason}");
        _w.Message(true, 18456, 1, 14, $"Login failed for user '{user}'.", Program.ServerName, "", 1);
        _w.Done(0xFD, TokenWriter.DoneError, 0, 0);
    }

    bool Login(byte[] d)
    {
        int packetSize = BitConverter.ToInt32(d, 8);
        if (packetSize >= 512 && packetSize <= 32767) _ch.PacketSize = packetSize;
        string user = Field(d, 40), password = Field(d, 44, true), database = Field(d, 68);
        int sspiLen = d[80] | (d[81] << 8);
        // Integrated (SSPI) login is never accepted here, and an empty user name gets the same
        // error 18452. SQL Server accepts Windows logins that it can verify.
        if (sspiLen > 0 || user.Length == 0)
        {
            _w.Message(true, 18452, 1, 14, "Login failed. The login is from an untrusted domain and cannot be used with Integrated authentication.", Program.ServerName, "", 1);
            _w.Done(0xFD, TokenWriter.DoneError, 0, 0);
            return false;
        }
        _login = user; _role = user.ToLowerInvariant();
        try
        {
            var cs = new NpgsqlConnectionStringBuilder(Program.PgTcp) { Username = _role, Password = password, Database = "postgres", Pooling = false, Timeout = 10 };
            using var check = new NpgsqlConnection(cs.ConnectionString);
            check.Open();
            using var cmd = new NpgsqlCommand("SELECT rolsuper FROM pg_roles WHERE rolname = current_user", check);
            _sysadmin = (bool)cmd.ExecuteScalar();
        }
        catch (Exception ex) { LoginFailed(user, ex.Message); return false; }
        if (string.IsNullOrEmpty(database)) database = "master";
        _loginDb = database;
        try { UseDatabase(database, login: true); }
        catch (SqlError e)
        {
            _w.Message(true, e.Number, 1, 11, e.Message, Program.ServerName, "", 1);
            LoginFailed(user, e.Message);
            return false;
        }
        _w.EnvChangeBytes(7, TokenWriter.Collation, Array.Empty<byte>());
        _w.EnvChange(2, "us_english", "");
        _w.Message(false, 5703, 1, 0, "Changed language setting to us_english.", Program.ServerName, "", 1);
        _w.EnvChange(4, _ch.PacketSize.ToString(), _ch.PacketSize.ToString());
        _w.LoginAck("Microsoft SQL Server");
        _w.Done(0xFD, 0, 0, 0);
        return true;
    }

    string _loginDb = "master";

    /// <summary>A pooled connection is handed to a new user: back to the state after login.</summary>
    void ResetConnection()
    {
        if (_tx != null) { try { _tx.Rollback(); } catch { } _tx.Dispose(); _tx = null; }
        _tranCount = 0; _nocount = false; _savepoints.Clear();
        var before = _w;
        _w = new TokenWriter();
        if (_db != PgDbName(_loginDb)) UseDatabase(_loginDb);
        else using (var cmd = new NpgsqlCommand("DISCARD TEMP", _pg)) cmd.ExecuteNonQuery();
        _w = before;
    }

    static string PgDbName(string name) => Translator.Unbracket(name.Trim()).ToLowerInvariant();

    void UseDatabase(string name, bool login = false)
    {
        var db = PgDbName(name);
        // SQL Server allows USE inside an open transaction. Here it fails with 3902, because
        // switching databases opens a new PostgreSQL connection, and that connection cannot carry
        // the transaction over.
        if (_tx != null) throw new SqlError(3902, "USE cannot be run inside a transaction in the stand-in.");
        var cs = new NpgsqlConnectionStringBuilder(Program.PgAdmin) { Database = db };
        var conn = new NpgsqlConnection(cs.ConnectionString);
        try { conn.Open(); }
        catch (PostgresException e) when (e.SqlState == "3D000")
        {
            conn.Dispose();
            throw new SqlError(login ? 4060 : 911, login ? $"Cannot open database \"{name}\" requested by the login. The login failed." : $"Database '{name}' does not exist. Make sure that the name is entered correctly.");
        }
        string user = "dbo";
        if (!_sysadmin)
        {
            using var cmd = new NpgsqlCommand("SELECT name::text FROM standin.users WHERE login = @l", conn);
            cmd.Parameters.AddWithValue("l", _role);
            user = cmd.ExecuteScalar() as string;
            if (user == null && db == "master") user = "guest"; // every login may use master, as its guest
            if (user == null)
            {
                conn.Dispose();
                throw new SqlError(login ? 4060 : 916, login ? $"Cannot open database \"{name}\" requested by the login. The login failed."
                    : $"The server principal \"{_login}\" is not able to access the database \"{name}\" under the current security context.", 14);
            }
        }
        using (var cmd = new NpgsqlCommand("SELECT set_config('standin.login', @l, false), set_config('standin.user', @u, false), set_config('standin.servername', @s, false), db_name()", conn))
        {
            cmd.Parameters.AddWithValue("l", _login); cmd.Parameters.AddWithValue("u", user); cmd.Parameters.AddWithValue("s", Program.ServerName);
            using var r = cmd.ExecuteReader(); r.Read();
            var old = _dbName;
            _dbName = r.GetString(3);
            _w.EnvChange(1, _dbName, old);
        }
        _pg?.Dispose();
        _pg = conn; _db = db; _user = user;
        _w.Message(false, 5701, 2, 0, $"Changed database context to '{_dbName}'.", Program.ServerName, "", 1);
    }

    // ---- requests -------------------------------------------------------------------------

    void Batch(byte[] data)
    {
        var r = new TdsReader(data); r.SkipAllHeaders();
        var sql = Encoding.Unicode.GetString(data, r.Pos, data.Length - r.Pos);
        _batchError = false;
        // Any SqlError ends the whole batch here, so statements after a failing one never run. In
        // SQL Server, most severity-16 statement errors end only that statement, and the batch
        // goes on.
        try { RunText(sql, new Scope(), inProc: false); }
        catch (SqlError e) { WriteError(e); }
        catch (ReturnSignal) { }
        _w.Done(0xFD, _batchError ? TokenWriter.DoneError : 0, 0, 0);
    }

    void WriteError(SqlError e, string proc = "")
    {
        _batchError = true; _lastError = e;
        Console.Error.WriteLine($"[{_spid}] error {e.Number}: {e.Message}");
        _w.Message(e.Severity > 10, e.Number, e.State, e.Severity, e.Message, Program.ServerName, proc, 1);
    }

    static TSqlFragment Parse(string sql)
    {
        var parser = new TSql160Parser(true);
        var frag = parser.Parse(new StringReader(sql), out var errors);
        if (errors.Count > 0)
        {
            var e = errors[0];
            var m = Regex.Match(e.Message, "near (.*?)\\.?$");
            throw new SqlError(102, m.Success ? $"Incorrect syntax near {m.Groups[1].Value}." : e.Message, 15);
        }
        return frag;
    }

    /// <summary>Runs a T-SQL text (all its GO batches) in a scope.</summary>
    void RunText(string sql, Scope scope, bool inProc)
    {
        var script = (TSqlScript)Parse(sql);
        // The parser splits the text on GO, and every resulting batch runs in turn with the same
        // scope. SQL Server itself does not know GO and rejects it with "Incorrect syntax near
        // 'GO'".
        foreach (var batch in script.Batches)
            foreach (var st in batch.Statements) Exec(st, scope, inProc);
    }

    void Rpc(byte[] data)
    {
        var r = new TdsReader(data); r.SkipAllHeaders();
        _batchError = false;
        while (!r.End)
        {
            int len = r.UShort();
            string name;
            if (len == 0xFFFF)
            {
                int id = r.UShort();
                name = id switch { 10 => "sp_executesql", 11 => "sp_prepare", 12 => "sp_execute", 13 => "sp_prepexec", 15 => "sp_unprepare", _ => "proc#" + id };
            }
            else name = r.Unicode(len);
            r.UShort();
            var args = new List<(string name, bool output, object value, string type)>();
            while (!r.End && r.Pos < data.Length && data[r.Pos] != 0x80 && data[r.Pos] != 0xFF && data[r.Pos] != 0xFE)
            {
                var pname = r.BVarChar();
                byte status = r.Byte();
                var (value, type) = r.TypedValue();
                args.Add((pname, (status & 1) != 0, value, type));
            }
            if (!r.End) r.Byte();
            if (Program.Trace) Console.Error.WriteLine($"[{_spid}] rpc {name}({string.Join(", ", args.Select(a => a.name + "=" + a.value))})");
            RunRpc(name, args);
        }
    }

    void RunRpc(string name, List<(string name, bool output, object value, string type)> args)
    {
        int status = 0;
        var outputs = new List<(int ordinal, string name, string type, object value)>();
        try
        {
            var proc = ProcName(name);
            if (proc is "sp_executesql" or "sp_prepexec" or "sp_execute" or "sp_prepare" or "sp_unprepare")
            {
                // sp_executesql @stmt, @params, values; sp_prepexec @handle OUT, @params, @stmt, values;
                // sp_prepare @handle OUT, @params, @stmt; sp_execute @handle, values.
                string sql; int firstParam;
                if (proc == "sp_executesql") { sql = args.Count > 0 ? args[0].value as string ?? "" : ""; firstParam = 2; }
                else if (proc == "sp_execute")
                {
                    if (!_prepared.TryGetValue(Convert.ToInt32(args[0].value), out var pr)) throw new SqlError(8179, "Could not find prepared statement with handle " + args[0].value + ".");
                    sql = pr.sql; firstParam = 1;
                }
                else if (proc == "sp_unprepare") { _prepared.Remove(Convert.ToInt32(args[0].value)); sql = ""; firstParam = args.Count; }
                else
                {
                    int handle = _nextHandle++;
                    sql = args.Count > 2 ? args[2].value as string ?? "" : "";
                    _prepared[handle] = (args.Count > 1 ? args[1].value as string : null, sql);
                    outputs.Add((0, args[0].name, "int", handle));
                    firstParam = 3;
                    if (proc == "sp_prepare") sql = "";
                }
                var scope = new Scope { ProcName = proc };
                for (int i = firstParam; i < args.Count; i++)
                    scope.Vars[args[i].name.TrimStart('@')] = new Var { Type = args[i].type, Value = args[i].value };
                if (sql.Length > 0)
                {
                    try { RunText(sql, scope, inProc: true); }
                    catch (ReturnSignal) { }
                }
                for (int i = firstParam; i < args.Count; i++)
                    if (args[i].output) outputs.Add((i, args[i].name, args[i].type, scope.Vars[args[i].name.TrimStart('@')].Value));
            }
            else
            {
                var positional = new List<(string name, object value, string type, bool output)>();
                foreach (var a in args) positional.Add((a.name, a.value, a.type, a.output));
                var result = CallProcedure(proc, positional, out var outValues);
                status = result;
                for (int i = 0; i < args.Count; i++)
                    if (args[i].output && outValues.TryGetValue(i, out var v)) outputs.Add((i, args[i].name, args[i].type, v));
            }
        }
        catch (SqlError e) { WriteError(e, name); status = e.Number == 50000 ? 0 : -6; }
        _w.ReturnStatus(status);
        foreach (var (ordinal, pname, type, value) in outputs)
            _w.ReturnValue(ordinal, pname, ColumnForType(type, value), value);
        _w.Done(0xFE, _batchError ? TokenWriter.DoneError : 0, 0, 0);
    }

    /// <summary>
    /// Output values go out with a reduced set of types. Money is sent as decimal, and every type
    /// whose name holds "date" (date, datetime2, datetimeoffset, smalldatetime) is sent as
    /// datetime. Time, xml and any other unlisted type are sent as nvarchar, where SQL Server
    /// returns the parameter's declared type.
    /// </summary>
    static ColumnInfo ColumnForType(string type, object value)
    {
        var t = type ?? "";
        var c = new ColumnInfo { Name = "" };
        if (t == "int") c.Type = SqlType.Int;
        else if (t == "bigint") c.Type = SqlType.BigInt;
        else if (t == "smallint") c.Type = SqlType.SmallInt;
        else if (t == "tinyint") c.Type = SqlType.TinyInt;
        else if (t == "bit") c.Type = SqlType.Bit;
        else if (t == "float") c.Type = SqlType.Float;
        else if (t == "real") c.Type = SqlType.Real;
        else if (t.StartsWith("decimal") || t.StartsWith("numeric") || t.Contains("money"))
        {
            c.Type = SqlType.Decimal;
            var m = Regex.Match(t, @"\((\d+),(\d+)\)");
            if (m.Success) { c.Precision = byte.Parse(m.Groups[1].Value); c.Scale = byte.Parse(m.Groups[2].Value); }
            else { c.Precision = 38; c.Scale = value is decimal dv ? (byte)TokenWriter.DecimalScale(dv) : (byte)4; }
        }
        else if (t.StartsWith("date") || t.Contains("datetime")) c.Type = SqlType.DateTime;
        else if (t == "uniqueidentifier") c.Type = SqlType.Guid;
        else if (t == "varbinary" || t == "binary" || t == "image") { c.Type = SqlType.VarBinary; c.Long = value is byte[] b && b.Length > 8000; }
        else { c.Type = SqlType.NVarChar; c.Long = value is string s && s.Length > 4000; }
        return c;
    }

    /// <summary>
    /// Schema and database parts are dropped from the name, so calls to s1.p and s2.p both look up
    /// the procedure named p, unlike in SQL Server.
    /// </summary>
    static string ProcName(string name)
    {
        var parts = name.Split('.');
        return Translator.Unbracket(parts[^1].Trim()).ToLowerInvariant();
    }

    void TransactionManager(byte[] data)
    {
        var r = new TdsReader(data); r.SkipAllHeaders();
        int type = r.UShort();
        try
        {
            switch (type)
            {
                case 5: BeginTran(); break;
                case 7:
                    { r.Byte(); bool begin = !r.End && (r.Byte() & 1) != 0; CommitTran(all: true); if (begin) BeginTran(); }
                    break;
                case 8:
                    { r.BVarChar(); bool begin = !r.End && (r.Byte() & 1) != 0; RollbackTran(); if (begin) BeginTran(); }
                    break;
                case 9: { var n = r.BVarChar(); if (_tx != null) _tx.Save(n); } break;
                default: break;
            }
            _w.Done(0xFD, 0, 0, 0);
        }
        catch (SqlError e) { WriteError(e); _w.Done(0xFD, TokenWriter.DoneError, 0, 0); }
    }

    void BeginTran()
    {
        _tranCount++;
        if (_tx != null) return;
        _tx = _pg.BeginTransaction();
        _txDescriptor = BitConverter.GetBytes(Interlocked.Increment(ref _nextTx));
        _w.EnvChangeBytes(8, _txDescriptor, Array.Empty<byte>());
    }

    void CommitTran(bool all)
    {
        if (_tx == null) throw new SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        if (!all && --_tranCount > 0) return;
        try { _tx.Commit(); }
        catch (PostgresException e) { _tx = null; _tranCount = 0; throw MapError(e); }
        finally { _tx?.Dispose(); }
        _tx = null; _tranCount = 0;
        _w.EnvChangeBytes(9, Array.Empty<byte>(), _txDescriptor);
    }

    void RollbackTran()
    {
        if (_tx == null) throw new SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        try { _tx.Rollback(); } catch { }
        _tx.Dispose(); _tx = null; _tranCount = 0;
        _w.EnvChangeBytes(10, Array.Empty<byte>(), _txDescriptor);
    }

    // ---- statements -----------------------------------------------------------------------

    TranslateContext Ctx() => new() { Database = _db, RowCount = _rowCount, TranCount = _tranCount, Spid = _spid, ServerName = Program.ServerName, Error = _lastError?.Number ?? 0 };

    void Exec(TSqlStatement st, Scope scope, bool inProc)
    {
        switch (st)
        {
            case BeginEndBlockStatement b:
                foreach (var s in b.StatementList.Statements) Exec(s, scope, inProc);
                return;
            case DeclareVariableStatement d:
                foreach (var e in d.Declarations)
                {
                    var v = new Var { Type = Translator.TSqlTypeName(e.DataType) };
                    if (e.DataType is SqlDataTypeReference sd && sd.SqlDataTypeOption is SqlDataTypeOption.Decimal or SqlDataTypeOption.Numeric && sd.Parameters.Count == 2)
                        v.Type = $"decimal({sd.Parameters[0].Value},{sd.Parameters[1].Value})";
                    if (e.Value != null) v.Value = Coerce(Eval(e.Value, scope), v.Type);
                    // A DECLARE that runs again, as in a WHILE body, replaces the variable with a
                    // fresh one, so a variable without an initial value goes back to NULL on each
                    // pass. SQL Server declares once per batch, keeps the value, and rejects a
                    // second DECLARE of the same name in a batch with error 134.
                    scope.Vars[e.VariableName.Value.TrimStart('@')] = v;
                }
                return;
            case SetVariableStatement sv:
                {
                    var name = sv.Variable.Name.TrimStart('@');
                    if (!scope.Vars.TryGetValue(name, out var v)) throw new SqlError(137, $"Must declare the scalar variable \"{sv.Variable.Name}\".", 15);
                    object value = Eval(sv.Expression, scope);
                    if (sv.AssignmentKind != AssignmentKind.Equals)
                    {
                        var op = sv.AssignmentKind switch { AssignmentKind.AddEquals => "+", AssignmentKind.SubtractEquals => "-", AssignmentKind.MultiplyEquals => "*", AssignmentKind.DivideEquals => "/", _ => "+" };
                        value = EvalSql($"SELECT @__a {op} @__b", scope, ("__a", v.Type, v.Value), ("__b", null, value));
                    }
                    v.Value = Coerce(value, v.Type);
                    _rowCount = 1;
                }
                return;
            case IfStatement i:
                if (Truth(i.Predicate, scope)) Exec(i.ThenStatement, scope, inProc);
                else if (i.ElseStatement != null) Exec(i.ElseStatement, scope, inProc);
                return;
            case WhileStatement wh:
                while (Truth(wh.Predicate, scope))
                {
                    try { Exec(wh.Statement, scope, inProc); }
                    catch (BreakSignal) { break; }
                    catch (ContinueSignal) { }
                }
                return;
            case BreakStatement: throw new BreakSignal();
            case ContinueStatement: throw new ContinueSignal();
            case ReturnStatement ret:
                throw new ReturnSignal(ret.Expression == null ? null : Convert.ToInt32(Eval(ret.Expression, scope)));
            case TryCatchStatement tc:
                {
                    SqlError caught = null;
                    _inTry++;
                    try { foreach (var s in tc.TryStatements.Statements) Exec(s, scope, inProc); }
                    catch (SqlError e) { caught = e; }
                    finally { _inTry--; }
                    if (caught == null) return;
                    _lastError = caught;
                    scope.Vars["__error_message"] = new Var { Type = "nvarchar", Value = caught.Message };
                    scope.Vars["__error_number"] = new Var { Type = "int", Value = caught.Number };
                    scope.Vars["__error_severity"] = new Var { Type = "int", Value = (int)caught.Severity };
                    scope.Vars["__error_state"] = new Var { Type = "int", Value = (int)caught.State };
                    foreach (var s in tc.CatchStatements.Statements) Exec(s, scope, inProc);
                }
                return;
            case PrintStatement p:
                _w.Message(false, 0, 1, 0, Convert.ToString(Eval(p.Expression, scope)), Program.ServerName, scope.ProcName, 1);
                return;
            case RaiseErrorStatement re: RaiseError(re, scope); return;
            case ThrowStatement th:
                if (th.ErrorNumber == null) throw _lastError ?? new SqlError(10704, "To rethrow an error, a THROW statement must be used inside a CATCH block.");
                throw new SqlError(Convert.ToInt32(Eval(th.ErrorNumber, scope)), Convert.ToString(Eval(th.Message, scope)), 16, Convert.ToByte(Eval(th.State, scope)));
            case BeginTransactionStatement: BeginTran(); return;
            case CommitTransactionStatement: CommitTran(all: false); return;
            case RollbackTransactionStatement rb:
                // A name that matches a SAVE TRANSACTION rolls back to that savepoint and leaves
                // the transaction open. Any other name rolls back the whole transaction here,
                // where SQL Server raises 6401 for a name that is neither the transaction's nor a
                // savepoint's.
                if (rb.Name != null && _tx != null && _tranCount > 0 && !string.IsNullOrEmpty(rb.Name.Value?.ToString()) && _savepoints.Contains(rb.Name.Value.ToString()))
                { _tx.Rollback(rb.Name.Value.ToString()); return; }
                RollbackTran(); return;
            case SaveTransactionStatement sp:
                // Outside a transaction, SAVE TRANSACTION is silently ignored here; SQL Server
                // raises error 628.
                if (_tx != null) { var n = sp.Name.Value.ToString(); _tx.Save(n); _savepoints.Add(n); }
                return;
            case UseStatement u: UseDatabase(u.DatabaseName.Value); return;
            case ExecuteStatement ex: ExecStatement(ex, scope); return;
            case SetOnOffStatement so:
                // Among the ON/OFF options only NOCOUNT takes effect; XACT_ABORT, ANSI_NULLS and
                // the rest are accepted and ignored. The SET statements below do nothing either,
                // so SET ROWCOUNT 10 does not limit rows as it does in SQL Server.
                if (so is PredicateSetStatement ps && ps.Options.HasFlag(SetOptions.NoCount)) _nocount = ps.IsOn;
                return;
            case SetTransactionIsolationLevelStatement: case SetCommandStatement:
            case SetRowCountStatement: case SetTextSizeStatement: case SetErrorLevelStatement:
                return;
            case CreateProcedureStatement cp: StoreProcedure(cp.ProcedureReference.Name, st); return;
            case AlterProcedureStatement ap: StoreProcedure(ap.ProcedureReference.Name, st); return;
            case CreateOrAlterProcedureStatement cap: StoreProcedure(cap.ProcedureReference.Name, st); return;
            case DropProcedureStatement dp:
                // Dropping a procedure that does not exist deletes no row and raises no error,
                // where SQL Server raises 3701.
                foreach (var o in dp.Objects) RunAdmin("DELETE FROM standin.procs WHERE name = @n", ("n", o.BaseIdentifier.Value.ToLowerInvariant()));
                return;
            case FunctionStatementBody cf: CreateFunction(cf); return;
            case CreateLoginStatement cl: CreateLogin(cl, scope); return;
            case AlterLoginStatement al: AlterLogin(al, scope); return;
            case DropLoginStatement dl: DropLogin(dl.Name.Value); return;
            case CreateUserStatement cu: CreateUser(cu, scope); return;
            case DropUserStatement du: RevokeDbAccess(du.Name.Value); return;
            case AlterUserStatement au: AlterUser(au, scope); return;
            case CreateRoleStatement cr: CreateDbRole(cr.Name.Value); return;
            case DropRoleStatement dr: DropDbRole(dr.Name.Value); return;
            case AlterRoleStatement ar when ar.Action is AddMemberAlterRoleAction am: AddRoleMember(ar.Name.Value, am.Member.Value); return;
            case AlterRoleStatement ar when ar.Action is DropMemberAlterRoleAction dm: DropRoleMember(ar.Name.Value, dm.Member.Value); return;
            case GrantStatement: case RevokeStatement: case DenyStatement:
                return; // object permissions are not enforced by the stand-in
            case CreateDatabaseStatement cd: CreateDatabase(cd.DatabaseName.Value); return;
            case DropDatabaseStatement dd: foreach (var n in dd.Databases) DropDatabase(n.Value); return;
            case AlterTableConstraintModificationStatement: case CheckpointStatement: case DbccStatement:
                return;
            case SelectStatement sel when sel.QueryExpression is QuerySpecification qs && qs.SelectElements.Any(e => e is SelectSetVariable):
                SelectIntoVariables(sel, qs, scope);
                return;
        }
        RunStatement(st, scope);
    }

    readonly HashSet<string> _savepoints = new(StringComparer.OrdinalIgnoreCase);

    bool Truth(BooleanExpression pred, Scope scope)
    {
        var sql = "SELECT CASE WHEN " + Translator.TranslatePart(pred, Ctx()) + " THEN 1 ELSE 0 END";
        return Convert.ToInt32(QueryScalar(sql, scope)) == 1;
    }

    object Eval(ScalarExpression e, Scope scope)
    {
        switch (e)
        {
            case NullLiteral: return null;
            case StringLiteral s: return s.Value;
            case IdentifierLiteral id: return id.Value;
            // An integer literal beyond the int range becomes a long here, for example 3000000000.
            // SQL Server types such a literal as numeric, not bigint.
            case IntegerLiteral i: return long.TryParse(i.Value, out var l) ? (l >= int.MinValue && l <= int.MaxValue ? (object)(int)l : l) : decimal.Parse(i.Value);
            case VariableReference v:
                if (scope.Vars.TryGetValue(v.Name.TrimStart('@'), out var var)) return var.Value;
                throw new SqlError(137, $"Must declare the scalar variable \"{v.Name}\".", 15);
            case ColumnReferenceExpression c when c.MultiPartIdentifier?.Count == 1 && c.ColumnType == ColumnType.Regular:
                break;
        }
        return QueryScalar("SELECT " + Translator.TranslatePart(e, Ctx()), scope);
    }

    object EvalSql(string sql, Scope scope, params (string name, string type, object value)[] extra)
    {
        var s2 = new Scope();
        foreach (var kv in scope.Vars) s2.Vars[kv.Key] = kv.Value;
        foreach (var (n, t, v) in extra) s2.Vars[n] = new Var { Type = t, Value = v };
        return QueryScalar(sql, s2);
    }

    object QueryScalar(string sql, Scope scope)
    {
        var rs = RunPg(sql, scope, out _);
        return rs != null && rs.Rows.Count > 0 ? rs.Rows[0][0] : null;
    }

    static object Coerce(object v, string type)
    {
        if (v == null || v is DBNull) return null;
        try
        {
            var t = type ?? "";
            if (t == "int") return Convert.ToInt32(v);
            if (t == "bigint") return Convert.ToInt64(v);
            if (t == "smallint") return Convert.ToInt16(v);
            if (t == "tinyint") return Convert.ToByte(v);
            // Any string other than "0" or "false" (in any case) is true here, so "abc" gives
            // true, where SQL Server fails to convert it.
            if (t == "bit") return v is string s ? s != "0" && !s.Equals("false", StringComparison.OrdinalIgnoreCase) : Convert.ToInt64(v is bool b ? (b ? 1 : 0) : v) != 0;
            // No rounding to the declared scale takes place: with decimal(10,2), the value 1.005
            // stays 1.005 here, where SQL Server stores 1.01.
            if (t.StartsWith("decimal") || t.StartsWith("numeric") || t.Contains("money")) return Convert.ToDecimal(v, System.Globalization.CultureInfo.InvariantCulture);
            if (t == "float") return Convert.ToDouble(v, System.Globalization.CultureInfo.InvariantCulture);
            if (t == "real") return Convert.ToSingle(v, System.Globalization.CultureInfo.InvariantCulture);
            if (t.Contains("date") || t == "smalldatetime") return v is DateTime ? v : Convert.ToDateTime(v, System.Globalization.CultureInfo.InvariantCulture);
            if (t == "uniqueidentifier") return v is Guid ? v : Guid.Parse(v.ToString());
            // Strings keep their full length whatever the declared type. A 20-character value set
            // into a varchar(10) variable stays 20 characters here, where SQL Server silently cuts
            // it to 10.
            if (t.Contains("char") || t.Contains("text") || t == "sysname") return v is string ? v : TokenWriter.Text(v);
        }
        catch (FormatException) { throw new SqlError(245, $"Conversion failed when converting the value '{v}' to data type {type}."); }
        return v;
    }

    void RaiseError(RaiseErrorStatement re, Scope scope)
    {
        var first = Eval(re.FirstParameter, scope);
        int severity = Convert.ToInt32(Eval(re.SecondParameter, scope));
        int state = Convert.ToInt32(Eval(re.ThirdParameter, scope));
        int number = 50000;
        string msg;
        // A numeric first argument is taken as a message number with the text "Error n.". SQL
        // Server looks the number up in sys.messages and raises 18054 when no message exists for
        // it.
        if (first is int id) { number = id; msg = $"Error {id}."; }
        else msg = Convert.ToString(first) ?? "";
        var args = re.OptionalParameters.Select(p => Eval(p, scope)).ToList();
        int k = 0;
        // Flags, width and precision are matched but ignored, so %5d gives the bare value where
        // SQL Server pads it to the width. Each conversion takes the next argument's text.
        msg = Regex.Replace(msg, @"%[-+ 0#]*\d*(?:\.\d+)?(?:h|l)?([sdiuxXo])", m => k < args.Count ? Convert.ToString(args[k++], System.Globalization.CultureInfo.InvariantCulture) : "(null)");
        var err = new SqlError(number, msg, (byte)Math.Clamp(severity, 0, 25), (byte)Math.Clamp(state, 0, 255));
        // Severity 19 and above is sent like any other error here, and the connection stays open.
        // SQL Server requires WITH LOG for such severities and closes the connection at 20 and
        // above.
        if (severity > 10)
        {
            if (_inTry > 0) throw err;
            WriteError(err, scope.ProcName);
        }
        else _w.Message(false, number, err.State, err.Severity, msg, Program.ServerName, scope.ProcName, 1);
    }
    int _inTry = 0;

    void SelectIntoVariables(SelectStatement sel, QuerySpecification qs, Scope scope)
    {
        var sql = Translator.Translate(sel, Ctx(), out _);
        var rs = RunPg(sql, scope, out _);
        var setters = qs.SelectElements.OfType<SelectSetVariable>().ToList();
        if (rs != null && rs.Rows.Count > 0)
        {
            var row = rs.Rows[^1];
            for (int i = 0; i < setters.Count && i < row.Length; i++)
            {
                var name = setters[i].Variable.Name.TrimStart('@');
                if (!scope.Vars.TryGetValue(name, out var v)) throw new SqlError(137, $"Must declare the scalar variable \"{setters[i].Variable.Name}\".", 15);
                v.Value = Coerce(row[i], v.Type);
            }
        }
        _rowCount = rs?.Rows.Count ?? 0;
    }

    /// <summary>Translates and runs one ordinary statement; writes its rows and DONE(IN_PROC).</summary>
    void RunStatement(TSqlStatement st, Scope scope)
    {
        var sql = Translator.Translate(st, Ctx(), out var declared);
        if (string.IsNullOrWhiteSpace(sql)) return;
        var rs = RunPg(sql, scope, out long affected);
        if (declared.Count > 0) SaveNames(declared);
        int curCmd = st switch { SelectStatement => TokenWriter.CmdSelect, InsertStatement => TokenWriter.CmdInsert, UpdateStatement => TokenWriter.CmdUpdate, DeleteStatement => TokenWriter.CmdDelete, _ => 0 };
        if (rs != null && rs.Columns.Count > 0)
        {
            List<NameHint> hints = st is SelectStatement sel ? Translator.OutputNames(sel.QueryExpression) : new();
            NameColumns(rs, hints);
            _w.ColMetadata(rs.Columns);
            foreach (var row in rs.Rows) _w.Row(rs.Columns, row);
            affected = rs.Rows.Count;
        }
        _rowCount = Math.Max(affected, 0);
        bool counted = curCmd != 0 && !_nocount;
        _w.Done(scope.ProcName.Length > 0 ? (byte)0xFF : (byte)0xFD, TokenWriter.DoneMore | (counted ? TokenWriter.DoneCount : 0), curCmd, counted ? _rowCount : 0);
    }

    void NameColumns(ResultSet rs, List<NameHint> hints)
    {
        // Column case comes from one map per database, keyed by the lowercased name, and the last
        // save wins. If one statement saves "OrderID" and a later one saves "OrderId", every such
        // column comes back as "OrderId", where SQL Server gives each column its own declared
        // case.
        var declared = Names(_db);
        string Declared(string n) => declared.TryGetValue(n.ToLowerInvariant(), out var d) ? d : n;
        int star = hints.IndexOf(null);
        int cols = rs.Columns.Count;
        for (int i = 0; i < cols; i++)
        {
            NameHint h = null;
            if (star < 0) { if (hints.Count == cols) h = hints[i]; }
            else if (i < star) h = hints[i];
            else
            {
                int fromEnd = cols - 1 - i, hi = hints.Count - 1 - fromEnd;
                if (hi > star) h = hints[hi];
            }
            var pgName = rs.Columns[i].Name;
            rs.Columns[i].Name = h == null ? (pgName == "?column?" ? "" : Declared(pgName)) : h.Declared ? Declared(h.Name) : h.Name;
        }
    }

    static readonly Dictionary<string, Dictionary<string, string>> NameCache = new();

    Dictionary<string, string> Names(string db)
    {
        lock (NameCache)
        {
            if (NameCache.TryGetValue(db, out var d)) return d;
        }
        var map = new Dictionary<string, string>();
        using (var cmd = new NpgsqlCommand("SELECT lname, name FROM standin.names", _pg, _tx))
        using (var r = cmd.ExecuteReader())
            while (r.Read()) map[r.GetString(0)] = r.GetString(1);
        lock (NameCache) NameCache[db] = map;
        return map;
    }

    void SaveNames(Dictionary<string, string> names)
    {
        foreach (var kv in names)
            RunAdmin("INSERT INTO standin.names (lname, name) VALUES (@l, @n) ON CONFLICT (lname) DO UPDATE SET name = excluded.name", ("l", kv.Key), ("n", kv.Value));
        lock (NameCache) NameCache.Remove(_db);
    }

    // ---- PostgreSQL -----------------------------------------------------------------------

    static NpgsqlDbType? PgType(string t, object v)
    {
        t ??= "";
        if (t == "int") return NpgsqlDbType.Integer;
        if (t == "bigint") return NpgsqlDbType.Bigint;
        if (t == "smallint" || t == "tinyint") return NpgsqlDbType.Smallint;
        if (t == "bit") return NpgsqlDbType.Boolean;
        if (t.StartsWith("decimal") || t.StartsWith("numeric") || t.Contains("money")) return NpgsqlDbType.Numeric;
        if (t == "float") return NpgsqlDbType.Double;
        if (t == "real") return NpgsqlDbType.Real;
        if (t == "date" || t.Contains("datetime") && t != "datetimeoffset") return NpgsqlDbType.Timestamp;
        if (t == "datetimeoffset") return NpgsqlDbType.TimestampTz;
        if (t == "time") return NpgsqlDbType.Time;
        if (t == "uniqueidentifier") return NpgsqlDbType.Uuid;
        if (t is "varbinary" or "binary" or "image" or "timestamp" or "rowversion") return NpgsqlDbType.Bytea;
        if (t.Contains("char") || t.Contains("text") || t == "sysname" || t == "xml") return NpgsqlDbType.Unknown;
        return v switch
        {
            null => NpgsqlDbType.Unknown, int => NpgsqlDbType.Integer, long => NpgsqlDbType.Bigint, short => NpgsqlDbType.Smallint,
            byte => NpgsqlDbType.Smallint, bool => NpgsqlDbType.Boolean, decimal => NpgsqlDbType.Numeric, double => NpgsqlDbType.Double,
            float => NpgsqlDbType.Real, DateTime => NpgsqlDbType.Timestamp, Guid => NpgsqlDbType.Uuid, byte[] => NpgsqlDbType.Bytea,
            _ => NpgsqlDbType.Unknown,
        };
    }

    static readonly Regex ParamRef = new(@"@([A-Za-z_][A-Za-z0-9_#$@]*)", RegexOptions.Compiled);
    readonly Dictionary<int, (string decl, string sql)> _prepared = new();
    int _nextHandle = 1;

    ResultSet RunPg(string sql, Scope scope, out long affected)
    {
        if (Program.Trace) Console.Error.WriteLine($"[{_spid}] pg: {sql}");
        using var cmd = new NpgsqlCommand(sql, _pg, _tx);
        foreach (Match m in ParamRef.Matches(sql))
        {
            var name = m.Groups[1].Value;
            if (cmd.Parameters.Contains(name)) continue;
            var varName = name.Length > 1 && name[0] == '_' && char.IsDigit(name[1]) ? name.Substring(1) : name;
            if (!scope.Vars.TryGetValue(varName, out var v)) continue;
            var p = new NpgsqlParameter { ParameterName = name };
            var value = v.Value;
            if (value is byte b) value = (short)b;
            if (value is DateTime dt) value = DateTime.SpecifyKind(dt, DateTimeKind.Unspecified);
            if (value is TimeSpan && (v.Type ?? "") != "time") value = value.ToString();
            var pt = PgType(v.Type, value);
            if (pt == NpgsqlDbType.Unknown && value != null && value is not string) value = TokenWriter.Text(value);
            if (pt != null) p.NpgsqlDbType = pt.Value;
            p.Value = value ?? DBNull.Value;
            cmd.Parameters.Add(p);
        }
        if (Program.Trace && cmd.Parameters.Count > 0)
            Console.Error.WriteLine($"[{_spid}] params: " + string.Join(", ", cmd.Parameters.Select(x => $"{x.ParameterName}={x.Value} ({x.NpgsqlDbType})")));
        // A NULL goes untyped, so that PostgreSQL types it from where it stands (an int column), as SQL Server
        // converts a NULL of any type; where nothing gives it a type (@p IS NULL) it goes again as text.
        var untypedNulls = cmd.Parameters.Where(p => p.NpgsqlDbType == NpgsqlDbType.Unknown && p.Value is DBNull).ToList();
        for (bool retry = false; ; retry = true)
        {
            string sp = null;
            if (_tx != null) { sp = "s" + Interlocked.Increment(ref _nextTx); _tx.Save(sp); }
            try
            {
                ResultSet rs = null;
                using (var r = cmd.ExecuteReader())
                {
                    do
                    {
                        if (r.FieldCount > 0) rs = ReadResult(r);
                    } while (r.NextResult());
                    affected = r.RecordsAffected;
                }
                if (Program.Trace) Console.Error.WriteLine($"[{_spid}] -> {(rs == null ? "no rows" : rs.Rows.Count + " rows")}, {affected} affected");
                if (sp != null) _tx.Release(sp);
                return rs;
            }
            catch (Exception e) when (e is PostgresException or InvalidCastException)
            {
                if (sp != null) try { _tx.Rollback(sp); } catch { }
                if (e is PostgresException { SqlState: "42P18" or "42P08" } && !retry && untypedNulls.Count > 0)
                {
                    foreach (var p in untypedNulls) p.NpgsqlDbType = NpgsqlDbType.Text;
                    continue;
                }
                throw e is PostgresException pe ? MapError(pe) : new SqlError(245, e.Message);
            }
        }
    }

    static ResultSet ReadResult(NpgsqlDataReader r)
    {
        var rs = new ResultSet();
        var schema = r.GetColumnSchema();
        for (int i = 0; i < r.FieldCount; i++)
        {
            var ft = r.GetFieldType(i);
            var c = new ColumnInfo { Name = r.GetName(i) };
            // Result columns use a reduced set of types: tinyint comes back as smallint, every
            // date and time value as datetime, money as decimal with precision 38, and text as
            // nvarchar. SQL Server sends each column's own type.
            c.Type = ft == typeof(int) ? SqlType.Int : ft == typeof(long) || ft == typeof(uint) ? SqlType.BigInt : ft == typeof(short) ? SqlType.SmallInt
                : ft == typeof(bool) ? SqlType.Bit : ft == typeof(decimal) ? SqlType.Decimal : ft == typeof(double) ? SqlType.Float
                : ft == typeof(float) ? SqlType.Real : ft == typeof(DateTime) || ft == typeof(DateTimeOffset) || ft == typeof(DateOnly) ? SqlType.DateTime
                : ft == typeof(Guid) ? SqlType.Guid : ft == typeof(byte[]) ? SqlType.VarBinary : SqlType.NVarChar;
            if (c.Type == SqlType.Decimal)
            {
                c.Precision = 38;
                c.Scale = (byte)(schema[i].NumericScale ?? -1);
            }
            rs.Columns.Add(c);
        }
        while (r.Read())
        {
            var row = new object[r.FieldCount];
            for (int i = 0; i < row.Length; i++)
            {
                if (r.IsDBNull(i)) { row[i] = null; continue; }
                object v;
                try { v = r.GetValue(i); }
                catch (InvalidCastException) when (rs.Columns[i].Type == SqlType.Decimal) { v = (decimal)r.GetDouble(i); }
                catch (OverflowException) when (rs.Columns[i].Type == SqlType.Decimal) { v = (decimal)r.GetDouble(i); }
                if (rs.Columns[i].Type == SqlType.NVarChar && v is not string) v = v is Array a ? string.Join(",", a.Cast<object>()) : TokenWriter.Text(v);
                row[i] = v;
            }
            rs.Rows.Add(row);
        }
        foreach (var (c, i) in rs.Columns.Select((c, i) => (c, i)))
        {
            if (c.Type == SqlType.Decimal && c.Scale == 255)
                c.Scale = (byte)Math.Min(20, rs.Rows.Select(x => x[i] is decimal d ? TokenWriter.DecimalScale(d) : 0).DefaultIfEmpty(0).Max());
            if (c.Type == SqlType.NVarChar) c.Long = rs.Rows.Any(x => x[i] is string s && s.Length > 4000);
            if (c.Type == SqlType.VarBinary) c.Long = rs.Rows.Any(x => x[i] is byte[] b && b.Length > 8000);
        }
        return rs;
    }

    SqlError MapError(PostgresException e)
    {
        // Every table is named dbo.table in these messages, whatever schema it is in.
        string table = e.TableName ?? "", obj = "dbo." + table;
        switch (e.SqlState)
        {
            case "23505":
                {
                    var key = Regex.Match(e.Detail ?? "", @"=\((.*)\) already exists").Groups[1].Value;
                    char kind = ConstraintKind(e.ConstraintName);
                    if (kind == 'p' || kind == 'u')
                        return new SqlError(2627, $"Violation of {(kind == 'p' ? "PRIMARY KEY" : "UNIQUE KEY")} constraint '{e.ConstraintName}'. Cannot insert duplicate key in object '{obj}'. The duplicate key value is ({key}).", 14);
                    var ix = e.ConstraintName ?? "";
                    if (ix.Contains('$')) ix = ix.Substring(ix.IndexOf('$') + 1);
                    return new SqlError(2601, $"Cannot insert duplicate key row in object '{obj}' with unique index '{ix}'. The duplicate key value is ({key}).", 14);
                }
            case "23503": return new SqlError(547, $"The statement conflicted with the FOREIGN KEY constraint \"{e.ConstraintName}\". The conflict occurred in database \"{_dbName}\", table \"{obj}\".");
            case "23514" when e.ConstraintName?.EndsWith("$length") == true: return new SqlError(8152, "String or binary data would be truncated.");
            case "23514": return new SqlError(547, $"The statement conflicted with the CHECK constraint \"{e.ConstraintName}\". The conflict occurred in database \"{_dbName}\", table \"{obj}\".");
            case "23502": return new SqlError(515, $"Cannot insert the value NULL into column '{e.ColumnName}', table '{_dbName}.{obj}'; column does not allow nulls. INSERT fails.");
            case "42P01": return new SqlError(208, $"Invalid object name '{Regex.Match(e.MessageText, "\"(.*?)\"").Groups[1].Value}'.");
            case "42703": return new SqlError(207, $"Invalid column name '{Regex.Match(e.MessageText, "column \"?(.*?)\"? does not exist").Groups[1].Value.Split('.').Last()}'.");
            case "42883": return new SqlError(4121, e.MessageText);
            case "42601": return new SqlError(102, e.MessageText, 15);
            case "42P07": case "42710": return new SqlError(2714, $"There is already an object named '{Regex.Match(e.MessageText, "\"(.*?)\"").Groups[1].Value}' in the database.");
            case "42701": return new SqlError(2705, e.MessageText);
            case "22012": return new SqlError(8134, "Divide by zero error encountered.");
            case "22P02": case "22007": case "22008": return new SqlError(245, "Conversion failed: " + e.MessageText);
            case "22001": return new SqlError(8152, "String or binary data would be truncated.");
            case "22003": return new SqlError(8115, "Arithmetic overflow error: " + e.MessageText);
            case "42501": return new SqlError(229, e.MessageText, 14);
            // SQL Server rolls back the deadlock victim's whole transaction. Here RunPg rolls back
            // only to the savepoint taken before the statement, so the transaction and @@TRANCOUNT
            // stay as they were.
            case "40P01": return new SqlError(1205, "Transaction was deadlocked on lock resources with another process and has been chosen as the deadlock victim. Rerun the transaction.", 13);
            case "42804": case "42846": return new SqlError(206, "Operand type clash: " + e.MessageText);
            // Errors without a mapping become 8180 carrying PostgreSQL's own message, as 4121,
            // 102, 2705, 229 and 206 above also do, so their text differs from SQL Server's.
            default: return new SqlError(8180, e.MessageText);
        }
    }

    char ConstraintKind(string name)
    {
        if (string.IsNullOrEmpty(name)) return ' ';
        try
        {
            using var conn = new NpgsqlConnection(new NpgsqlConnectionStringBuilder(Program.PgAdmin) { Database = _db }.ConnectionString);
            conn.Open();
            using var cmd = new NpgsqlCommand("SELECT contype::text FROM pg_constraint WHERE conname = @n LIMIT 1", conn);
            cmd.Parameters.AddWithValue("n", name);
            return cmd.ExecuteScalar() is string s ? s[0] : ' ';
        }
        catch { return ' '; }
    }

    /// <summary>Runs stand-in bookkeeping SQL on the session's connection (inside its transaction).</summary>
    object RunAdmin(string sql, params (string name, object value)[] ps)
    {
        if (Program.Trace) Console.Error.WriteLine($"[{_spid}] admin: {sql}");
        using var cmd = new NpgsqlCommand(sql, _pg, _tx);
        foreach (var (n, v) in ps) cmd.Parameters.AddWithValue(n, v ?? DBNull.Value);
        try { return cmd.ExecuteScalar(); }
        catch (PostgresException e) { throw MapError(e); }
    }

    void WriteResult(ResultSet rs)
    {
        _w.ColMetadata(rs.Columns);
        foreach (var row in rs.Rows) _w.Row(rs.Columns, row);
        _w.Done(0xFF, TokenWriter.DoneMore | TokenWriter.DoneCount, TokenWriter.CmdSelect, rs.Rows.Count);
    }
}
