// Stand-in for Microsoft SQL Server: EXEC of stored procedures and the security statements and
// system procedures the programs call. Logins are PostgreSQL login roles (sysadmin = SUPERUSER,
// securityadmin = CREATEROLE, dbcreator = CREATEDB); a database's users are rows of
// standin.users (user name -> login role); a database role R of database D is the role "d$r", whose
// comment holds R in the case it was created in.
using Microsoft.SqlServer.TransactSql.ScriptDom;
using Npgsql;
using System.Text;

namespace SqlServerStandIn;

sealed partial class Session
{
    /// <summary>
    /// Runs T-SQL EXEC statements and the login, user, role and database statements against a
    /// PostgreSQL server. ExecStatement resolves the procedure name and its arguments, then hands
    /// them to CallProcedure. CallProcedure runs sp_executesql as inline text, maps the positional
    /// arguments of the listed system procedures to parameter names and sends them through
    /// SystemProcedure, or loads a stored procedure's text from standin.procs and binds its
    /// parameters. Each security helper checks permission first, then changes roles, grants or
    /// standin.users rows, and the help procedures build their result sets from pg_roles.
    /// </summary>
    static readonly Dictionary<string, string[]> SysParams = new(StringComparer.OrdinalIgnoreCase)
    {
        ["sp_addlogin"] = new[] { "loginame", "passwd", "defdb", "deflanguage", "sid", "encryptopt" },
        ["sp_droplogin"] = new[] { "loginame" },
        ["sp_password"] = new[] { "old", "new", "loginame" },
        ["sp_grantlogin"] = new[] { "loginame" },
        ["sp_revokelogin"] = new[] { "loginame" },
        ["sp_denylogin"] = new[] { "loginame" },
        ["sp_helplogins"] = new[] { "loginnamepattern" },
        ["sp_grantdbaccess"] = new[] { "loginame", "name_in_db" },
        ["sp_revokedbaccess"] = new[] { "name_in_db" },
        ["sp_adduser"] = new[] { "loginame", "name_in_db", "grpname" },
        ["sp_dropuser"] = new[] { "name_in_db" },
        ["sp_addrolemember"] = new[] { "rolename", "membername" },
        ["sp_droprolemember"] = new[] { "rolename", "membername" },
        ["sp_helprolemember"] = new[] { "rolename" },
        ["sp_helpuser"] = new[] { "name_in_db" },
        ["sp_addsrvrolemember"] = new[] { "loginame", "rolename" },
        ["sp_dropsrvrolemember"] = new[] { "loginame", "rolename" },
        ["sp_helpsrvrolemember"] = new[] { "srvrolename" },
        ["sp_addrole"] = new[] { "rolename", "ownername" },
        ["sp_droprole"] = new[] { "rolename" },
        ["xp_logininfo"] = new[] { "acctname", "option", "privilege" },
        ["sp_configure"] = new[] { "configname", "configvalue" },
        ["sp_defaultdb"] = new[] { "loginame", "defdb" },
    };

    static readonly string[] FixedDbRoles = { "db_owner", "db_accessadmin", "db_securityadmin", "db_ddladmin", "db_backupoperator", "db_datareader", "db_datawriter", "db_denydatareader", "db_denydatawriter" };
    static readonly string[] ServerRoles = { "sysadmin", "securityadmin", "serveradmin", "setupadmin", "processadmin", "diskadmin", "dbcreator", "bulkadmin" };

    static string Q(string name) => Translator.Quote(name);
    static string Lit(string s) => "'" + (s ?? "").Replace("'", "''") + "'";
    string DbRole(string role) => _db + "$" + role.ToLowerInvariant();
    /// <summary>SQL for the name of the database role in pg_roles row <paramref name="r"/>, as it was created.</summary>
    string RoleName(string r) => $"coalesce(shobj_description({r}.oid, 'pg_authid'), substr({r}.rolname, {_db.Length + 2}))";

    // ---- EXEC -----------------------------------------------------------------------------

    void ExecStatement(ExecuteStatement ex, Scope scope)
    {
        var spec = ex.ExecuteSpecification;
        if (spec.ExecutableEntity is ExecutableStringList sl)
        {
            var text = string.Concat(sl.Strings.Select(s => Convert.ToString(Eval(s, scope))));
            RunText(text, new Scope { ProcName = scope.ProcName }, inProc: true);
            return;
        }
        var pr = (ExecutableProcedureReference)spec.ExecutableEntity;
        string name = pr.ProcedureReference.ProcedureReference?.Name?.BaseIdentifier?.Value
            ?? Convert.ToString(Eval(pr.ProcedureReference.ProcedureVariable, scope));
        var args = new List<(string name, object value, string type, bool output)>();
        foreach (var p in pr.Parameters)
        {
            object value;
            string type = null;
            switch (p.ParameterValue)
            {
                case ColumnReferenceExpression c when c.MultiPartIdentifier?.Count == 1: value = c.MultiPartIdentifier.Identifiers[0].Value; break;
                case DefaultLiteral: continue;
                case VariableReference v:
                    value = Eval(v, scope);
                    if (scope.Vars.TryGetValue(v.Name.TrimStart('@'), out var var)) type = var.Type;
                    break;
                default: value = Eval(p.ParameterValue, scope); break;
            }
            args.Add((p.Variable?.Name, value, type, p.IsOutput));
        }
        int status = CallProcedure(ProcName(name), args, out var outs);
        for (int i = 0; i < pr.Parameters.Count && i < args.Count; i++)
            if (pr.Parameters[i].IsOutput && pr.Parameters[i].ParameterValue is VariableReference v && outs.TryGetValue(i, out var val)
                && scope.Vars.TryGetValue(v.Name.TrimStart('@'), out var target))
                target.Value = Coerce(val, target.Type);
        if (spec.Variable != null && scope.Vars.TryGetValue(spec.Variable.Name.TrimStart('@'), out var rv)) rv.Value = status;
    }

    /// <summary>Runs a system procedure or a stored procedure; returns its return status.</summary>
    int CallProcedure(string proc, List<(string name, object value, string type, bool output)> args, out Dictionary<int, object> outs)
    {
        outs = new Dictionary<int, object>();
        if (proc == "sp_executesql")
        {
            var sql = args.Count > 0 ? Convert.ToString(args[0].value) : "";
            var decl = args.Count > 1 ? Convert.ToString(args[1].value) ?? "" : "";
            var types = System.Text.RegularExpressions.Regex.Matches(decl, @"@(\w+)\s+(\w+)").ToDictionary(m => m.Groups[1].Value, m => m.Groups[2].Value.ToLowerInvariant(), StringComparer.OrdinalIgnoreCase);
            var inner = new Scope { ProcName = proc };
            for (int i = 2; i < args.Count; i++)
            {
                var n = (args[i].name ?? "").TrimStart('@');
                inner.Vars[n] = new Var { Type = types.TryGetValue(n, out var t) ? t : args[i].type, Value = args[i].value };
            }
            try { RunText(sql, inner, inProc: true); } catch (ReturnSignal) { }
            for (int i = 2; i < args.Count; i++)
                if (args[i].output) outs[i] = inner.Vars[(args[i].name ?? "").TrimStart('@')].Value;
            return 0;
        }
        if (SysParams.TryGetValue(proc, out var names))
        {
            var a = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            for (int i = 0; i < args.Count; i++)
            {
                var n = string.IsNullOrEmpty(args[i].name) ? (i < names.Length ? names[i] : "arg" + i) : args[i].name.TrimStart('@');
                a[n] = args[i].value;
            }
            string S(string n) => a.TryGetValue(n, out var v) && v != null ? Convert.ToString(v) : null;
            SystemProcedure(proc, S);
            return 0;
        }
        var def = RunAdmin("SELECT definition FROM standin.procs WHERE name = @n", ("n", proc)) as string;
        if (def == null) throw new SqlError(2812, $"Could not find stored procedure '{proc}'.");
        var body = (ProcedureStatementBody)((TSqlScript)Parse(def)).Batches[0].Statements[0];
        var scope = new Scope { ProcName = proc };
        var bound = new bool[body.Parameters.Count];
        var argIndexOf = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
        for (int i = 0; i < args.Count; i++)
        {
            int k = string.IsNullOrEmpty(args[i].name) ? i
                : body.Parameters.Select((p, j) => (p, j)).FirstOrDefault(x => string.Equals(x.p.VariableName.Value, args[i].name, StringComparison.OrdinalIgnoreCase)).j;
            if (!string.IsNullOrEmpty(args[i].name) && !body.Parameters.Any(p => string.Equals(p.VariableName.Value, args[i].name, StringComparison.OrdinalIgnoreCase)))
                throw new SqlError(8145, $"{args[i].name} is not a parameter for procedure {proc}.");
            if (k >= body.Parameters.Count) throw new SqlError(8144, $"Procedure or function {proc} has too many arguments specified.");
            var p = body.Parameters[k];
            var type = Translator.TSqlTypeName(p.DataType);
            scope.Vars[p.VariableName.Value.TrimStart('@')] = new Var { Type = type, Value = Coerce(args[i].value, type) };
            bound[k] = true;
            argIndexOf[p.VariableName.Value] = i;
        }
        for (int k = 0; k < body.Parameters.Count; k++)
        {
            if (bound[k]) continue;
            var p = body.Parameters[k];
            if (p.Value == null && p.Modifier != ParameterModifier.Output)
                throw new SqlError(201, $"Procedure or function '{proc}' expects parameter '{p.VariableName.Value}', which was not supplied.");
            var type = Translator.TSqlTypeName(p.DataType);
            scope.Vars[p.VariableName.Value.TrimStart('@')] = new Var { Type = type, Value = p.Value == null ? null : Coerce(Eval(p.Value, scope), type) };
        }
        int status = 0;
        try { foreach (var st in body.StatementList?.Statements ?? new List<TSqlStatement>()) Exec(st, scope, inProc: true); }
        catch (ReturnSignal r) { status = r.Value ?? 0; }
        foreach (var p in body.Parameters)
            if (p.Modifier == ParameterModifier.Output && argIndexOf.TryGetValue(p.VariableName.Value, out var idx))
                outs[idx] = scope.Vars[p.VariableName.Value.TrimStart('@')].Value;
        return status;
    }

    void StoreProcedure(SchemaObjectName name, TSqlStatement st)
    {
        var text = new StringBuilder();
        for (int i = st.FirstTokenIndex; i <= st.LastTokenIndex; i++) text.Append(st.ScriptTokenStream[i].Text);
        RunAdmin("INSERT INTO standin.procs (name, definition) VALUES (@n, @d) ON CONFLICT (name) DO UPDATE SET definition = excluded.definition",
            ("n", name.BaseIdentifier.Value.ToLowerInvariant()), ("d", text.ToString()));
    }

    // ---- permissions ----------------------------------------------------------------------

    bool RoleFlag(string flag) => _sysadmin || RunAdmin($"SELECT {flag} FROM pg_roles WHERE rolname = @n", ("n", _role)) is true;

    void NeedServerSecurity()
    {
        if (!RoleFlag("rolcreaterole")) throw new SqlError(15247, "User does not have permission to perform this action.");
    }

    void NeedDbSecurity()
    {
        if (_sysadmin) return;
        var n = RunAdmin("SELECT count(*) FROM pg_auth_members am JOIN pg_roles r ON r.oid = am.roleid JOIN pg_roles m ON m.oid = am.member WHERE m.rolname = @l AND r.rolname = ANY(@r)",
            ("l", _role), ("r", new[] { DbRole("db_owner"), DbRole("db_securityadmin"), DbRole("db_accessadmin") }));
        if (Convert.ToInt64(n) == 0) throw new SqlError(15247, "User does not have permission to perform this action.");
    }

    bool LoginExists(string login) => RunAdmin("SELECT 1 FROM pg_roles WHERE rolname = @n AND oid <> 10 AND rolname NOT LIKE '%$%'", ("n", login.ToLowerInvariant())) != null;
    bool RoleExists(string pgRole) => RunAdmin("SELECT 1 FROM pg_roles WHERE rolname = @n", ("n", pgRole)) != null;
    string LoginOfUser(string user) => user.Equals("dbo", StringComparison.OrdinalIgnoreCase) ? "sa" : RunAdmin("SELECT login FROM standin.users WHERE name = @n::citext", ("n", user)) as string;

    bool EnsureDbRole(string role)
    {
        if (RoleExists(DbRole(role))) return true;
        if (!FixedDbRoles.Contains(role.ToLowerInvariant())) return false;
        RunAdmin($"CREATE ROLE {Q(DbRole(role))} NOLOGIN");
        return true;
    }

    // ---- logins ---------------------------------------------------------------------------

    void AddLogin(string login, string password)
    {
        NeedServerSecurity();
        if (string.IsNullOrEmpty(login)) throw new SqlError(15007, "'' is not a valid login or you do not have permission.");
        if (login.Contains('\\')) throw new SqlError(15401, $"Windows NT user or group '{login}' not found. Check the name again.");
        if (LoginExists(login)) throw new SqlError(15025, $"The server principal '{login}' already exists.");
        RunAdmin($"CREATE ROLE {Q(login)} LOGIN PASSWORD {Lit(password)}");
    }

    void DropLogin(string login)
    {
        NeedServerSecurity();
        if (!LoginExists(login)) throw new SqlError(15151, $"Cannot drop the login '{login}', because it does not exist or you do not have permission.");
        RunAdmin("DELETE FROM standin.users WHERE login = @l", ("l", login.ToLowerInvariant()));
        RunAdmin($"DROP ROLE {Q(login)}");
    }

    void SetPassword(string login, string oldPassword, string newPassword)
    {
        login ??= _login;
        if (!LoginExists(login)) throw new SqlError(15151, $"Cannot alter the login '{login}', because it does not exist or you do not have permission.");
        bool self = login.Equals(_login, StringComparison.OrdinalIgnoreCase);
        if (!RoleFlag("rolcreaterole"))
        {
            if (!self) throw new SqlError(15247, "User does not have permission to perform this action.");
            if (!PasswordMatches(login, oldPassword)) throw new SqlError(15151, $"Cannot alter the login '{login}', because it does not exist or you do not have permission.");
        }
        RunAdmin($"ALTER ROLE {Q(login)} PASSWORD {Lit(newPassword)}");
    }

    static bool PasswordMatches(string login, string password)
    {
        try
        {
            var cs = new NpgsqlConnectionStringBuilder(Program.PgTcp) { Username = login.ToLowerInvariant(), Password = password ?? "", Database = "postgres", Pooling = false };
            using var c = new NpgsqlConnection(cs.ConnectionString);
            c.Open();
            return true;
        }
        catch { return false; }
    }

    static string StringOf(ScalarExpression e) => e switch { StringLiteral s => s.Value, Literal l => l.Value, _ => null };

    void CreateLogin(CreateLoginStatement cl, Scope scope)
    {
        if (cl.Source is not PasswordCreateLoginSource src)
            throw new SqlError(15401, $"Windows NT user or group '{cl.Name.Value}' not found. Check the name again.");
        AddLogin(cl.Name.Value, src.Password is ScalarExpression e ? Convert.ToString(Eval(e, scope)) : StringOf(src.Password));
    }

    void AlterLogin(AlterLoginStatement al, Scope scope)
    {
        switch (al)
        {
            case AlterLoginEnableDisableStatement ed:
                NeedServerSecurity();
                RunAdmin($"ALTER ROLE {Q(ed.Name.Value)} {(ed.IsEnable ? "LOGIN" : "NOLOGIN")}");
                return;
            case AlterLoginOptionsStatement ao:
                // Options other than a password, such as DEFAULT_DATABASE or NAME, are skipped in
                // this stub, unlike SQL Server, which applies them.
                foreach (var o in ao.Options)
                    if (o is PasswordAlterPrincipalOption pw)
                        SetPassword(ao.Name.Value, pw.OldPassword == null ? null : Convert.ToString(Eval(pw.OldPassword, scope)), Convert.ToString(Eval(pw.Password, scope)));
                return;
        }
    }

    // ---- database users -------------------------------------------------------------------

    void GrantDbAccess(string login, string user)
    {
        NeedDbSecurity();
        if (string.IsNullOrEmpty(login) || !LoginExists(login)) throw new SqlError(15007, $"'{login}' is not a valid login or you do not have permission.");
        user = string.IsNullOrEmpty(user) ? login : user;
        if (RunAdmin("SELECT 1 FROM standin.users WHERE name = @n::citext", ("n", user)) != null || RoleExists(DbRole(user)) || user.Equals("dbo", StringComparison.OrdinalIgnoreCase))
            throw new SqlError(15023, $"User, group, or role '{user}' already exists in the current database.");
        if (RunAdmin("SELECT 1 FROM standin.users WHERE login = @l", ("l", login.ToLowerInvariant())) != null)
            throw new SqlError(15063, "The login already has an account under a different user name.");
        RunAdmin("INSERT INTO standin.users (name, login) VALUES (@n, @l)", ("n", user), ("l", login.ToLowerInvariant()));
    }

    void CreateUser(CreateUserStatement cu, Scope scope)
    {
        var user = cu.Name.Value;
        string login = cu.UserLoginOption?.Identifier?.Value;
        var pw = cu.UserOptions.OfType<PasswordAlterPrincipalOption>().FirstOrDefault();
        if (pw != null)
        {
            // A contained user with a password: the stand-in keeps it as a login of the same name.
            AddLogin(user, Convert.ToString(Eval(pw.Password, scope)));
            login = user;
        }
        if (cu.UserLoginOption?.UserLoginOptionType == UserLoginOptionType.WithoutLogin)
        {
            throw new SqlError(8180, "CREATE USER ... WITHOUT LOGIN is not handled by the stand-in.");
        }
        GrantDbAccess(login ?? user, user);
    }

    void AlterUser(AlterUserStatement au, Scope scope)
    {
        var login = LoginOfUser(au.Name.Value) ?? throw new SqlError(15151, $"Cannot alter the user '{au.Name.Value}', because it does not exist or you do not have permission.");
        // Only the password and NAME options have any effect here, so DEFAULT_SCHEMA and LOGIN
        // options are skipped, while SQL Server applies them.
        foreach (var o in au.UserOptions)
        {
            if (o is PasswordAlterPrincipalOption pw) SetPassword(login, pw.OldPassword == null ? null : Convert.ToString(Eval(pw.OldPassword, scope)), Convert.ToString(Eval(pw.Password, scope)));
            else if (o is IdentifierPrincipalOption io && io.OptionKind == PrincipalOptionKind.Name)
            { NeedDbSecurity(); RunAdmin("UPDATE standin.users SET name = @n WHERE login = @l", ("n", io.Identifier.Value), ("l", login)); }
        }
    }

    void RevokeDbAccess(string user)
    {
        NeedDbSecurity();
        var login = user == null ? null : RunAdmin("SELECT login FROM standin.users WHERE name = @n::citext", ("n", user)) as string;
        if (login == null) throw new SqlError(15008, $"User '{user}' does not exist in the current database.");
        using (var cmd = new NpgsqlCommand("SELECT r.rolname FROM pg_auth_members am JOIN pg_roles r ON r.oid = am.roleid JOIN pg_roles m ON m.oid = am.member WHERE m.rolname = @l AND r.rolname LIKE @p", _pg, _tx))
        {
            cmd.Parameters.AddWithValue("l", login); cmd.Parameters.AddWithValue("p", _db + "$%");
            var roles = new List<string>();
            using (var r = cmd.ExecuteReader()) while (r.Read()) roles.Add(r.GetString(0));
            foreach (var role in roles) RunAdmin($"REVOKE {Q(role)} FROM {Q(login)}");
        }
        RunAdmin("DELETE FROM standin.users WHERE login = @l", ("l", login));
    }

    // ---- roles ----------------------------------------------------------------------------

    void CreateDbRole(string role)
    {
        NeedDbSecurity();
        if (RoleExists(DbRole(role)) || RunAdmin("SELECT 1 FROM standin.users WHERE name = @n::citext", ("n", role)) != null)
            throw new SqlError(15023, $"User, group, or role '{role}' already exists in the current database.");
        RunAdmin($"CREATE ROLE {Q(DbRole(role))} NOLOGIN");
        RunAdmin($"COMMENT ON ROLE {Q(DbRole(role))} IS {Lit(role)}");
    }

    void DropDbRole(string role)
    {
        NeedDbSecurity();
        if (!RoleExists(DbRole(role))) throw new SqlError(15151, $"Cannot drop the role '{role}', because it does not exist or you do not have permission.");
        if (Convert.ToInt64(RunAdmin("SELECT count(*) FROM pg_auth_members am JOIN pg_roles r ON r.oid = am.roleid WHERE r.rolname = @r", ("r", DbRole(role)))) > 0)
            throw new SqlError(15144, "The role has members. It must be empty before it can be dropped.");
        RunAdmin($"DROP ROLE {Q(DbRole(role))}");
    }

    string MemberRole(string member)
    {
        var login = RunAdmin("SELECT login FROM standin.users WHERE name = @n::citext", ("n", member)) as string;
        if (login != null) return login;
        if (RoleExists(DbRole(member))) return DbRole(member);
        throw new SqlError(15410, $"User or role '{member}' does not exist in this database.");
    }

    void AddRoleMember(string role, string member)
    {
        NeedDbSecurity();
        if (string.IsNullOrEmpty(role) || !EnsureDbRole(role)) throw new SqlError(15151, $"Cannot alter the role '{role}', because it does not exist or you do not have permission.");
        if (string.IsNullOrEmpty(member)) throw new SqlError(15410, "User or role '' does not exist in this database.");
        RunAdmin($"GRANT {Q(DbRole(role))} TO {Q(MemberRole(member))}");
    }

    void DropRoleMember(string role, string member)
    {
        NeedDbSecurity();
        if (string.IsNullOrEmpty(role) || !RoleExists(DbRole(role))) throw new SqlError(15151, $"Cannot alter the role '{role}', because it does not exist or you do not have permission.");
        RunAdmin($"REVOKE {Q(DbRole(role))} FROM {Q(MemberRole(member ?? ""))}");
    }

    void SetServerRole(string login, string role, bool add)
    {
        if (!_sysadmin) throw new SqlError(15247, "User does not have permission to perform this action.");
        if (string.IsNullOrEmpty(login) || !LoginExists(login)) throw new SqlError(15007, $"'{login}' is not a valid login or you do not have permission.");
        var r = (role ?? "").ToLowerInvariant();
        if (!ServerRoles.Contains(r)) throw new SqlError(15412, $"'{role}' is not a known fixed role.");
        var flag = r switch { "sysadmin" => "SUPERUSER", "securityadmin" => "CREATEROLE", "dbcreator" => "CREATEDB", _ => null };
        // Only sysadmin, securityadmin and dbcreator change anything in this stub. Adding or
        // dropping a member of the other five fixed server roles passes the checks and then does
        // nothing, whereas SQL Server records the membership.
        if (flag != null) RunAdmin($"ALTER ROLE {Q(login)} {(add ? "" : "NO")}{flag}");
    }

    // ---- result sets of the help procedures -----------------------------------------------

    ResultSet Query(string sql, string[] names, params (string, object)[] ps)
    {
        using var cmd = new NpgsqlCommand(sql, _pg, _tx);
        foreach (var (n, v) in ps) cmd.Parameters.AddWithValue(n, v ?? DBNull.Value);
        ResultSet rs;
        try { using var r = cmd.ExecuteReader(); rs = ReadResult(r); }
        catch (PostgresException e) { throw MapError(e); }
        for (int i = 0; i < names.Length && i < rs.Columns.Count; i++) rs.Columns[i].Name = names[i];
        return rs;
    }

    /// <summary>
    /// A SID here is the four bytes of the PostgreSQL role oid, not the SID that SQL Server stores
    /// for the principal, so values and lengths differ from a real server's.
    /// </summary>
    static byte[] Sid(object oid) => BitConverter.GetBytes(Convert.ToInt32(oid));

    void SystemProcedure(string proc, Func<string, string> a)
    {
        switch (proc.ToLowerInvariant())
        {
            // The defdb, deflanguage, sid and encryptopt arguments are ignored in this stub, while
            // SQL Server applies them to the new login.
            case "sp_addlogin": AddLogin(a("loginame"), a("passwd")); return;
            case "sp_droplogin": DropLogin(a("loginame") ?? ""); return;
            case "sp_password": SetPassword(a("loginame"), a("old"), a("new")); return;
            // Every Windows-login procedure fails here with 15401, which SQL Server raises only
            // when the Windows account is not found.
            case "sp_grantlogin": case "sp_revokelogin": case "sp_denylogin":
                throw new SqlError(15401, $"Windows NT user or group '{a("loginame")}' not found. Check the name again.");
            // sp_defaultdb does nothing in this stub, while SQL Server changes the login's default
            // database. As a result, sp_helplogins here always reports master.
            case "sp_defaultdb": return;
            case "sp_grantdbaccess": GrantDbAccess(a("loginame"), a("name_in_db")); return;
            case "sp_adduser":
                GrantDbAccess(a("loginame"), a("name_in_db"));
                if (a("grpname") != null) AddRoleMember(a("grpname"), a("name_in_db") ?? a("loginame"));
                return;
            case "sp_revokedbaccess": case "sp_dropuser": RevokeDbAccess(a("name_in_db")); return;
            case "sp_addrolemember": AddRoleMember(a("rolename"), a("membername")); return;
            case "sp_droprolemember": DropRoleMember(a("rolename"), a("membername")); return;
            case "sp_addrole": CreateDbRole(a("rolename")); return;
            case "sp_droprole": DropDbRole(a("rolename")); return;
            case "sp_addsrvrolemember": SetServerRole(a("loginame"), a("rolename"), true); return;
            case "sp_dropsrvrolemember": SetServerRole(a("loginame"), a("rolename"), false); return;
            case "sp_helprolemember": HelpRoleMember(a("rolename")); return;
            case "sp_helpsrvrolemember": HelpSrvRoleMember(a("srvrolename")); return;
            case "sp_helpuser": HelpUser(a("name_in_db")); return;
            case "sp_helplogins": HelpLogins(a("loginnamepattern")); return;
            case "xp_logininfo":
                // No Windows accounts or groups exist here.
                WriteResult(new ResultSet { Columns = new[] { "account name", "type", "privilege", "mapped login name", "permission path" }.Select(n => new ColumnInfo { Name = n, Type = SqlType.NVarChar }).ToList() });
                return;
            case "sp_configure":
                // sp_configure returns only the column headings here and ignores configname and
                // configvalue, while SQL Server lists the options and changes the named one.
                WriteResult(new ResultSet { Columns = new[] { "name", "minimum", "maximum", "config_value", "run_value" }.Select(n => new ColumnInfo { Name = n, Type = SqlType.NVarChar }).ToList() });
                return;
        }
    }

    void HelpRoleMember(string role)
    {
        if (role != null && !RoleExists(DbRole(role)) && !FixedDbRoles.Contains(role.ToLowerInvariant()))
            throw new SqlError(15409, $"'{role}' is not a role.");
        var rs = Query($@"SELECT {RoleName("r")}::text, coalesce(u.name::text, CASE WHEN m.rolname LIKE @p THEN {RoleName("m")} ELSE m.rolname END)::text, m.oid::int
            FROM pg_auth_members am JOIN pg_roles r ON r.oid = am.roleid JOIN pg_roles m ON m.oid = am.member LEFT JOIN standin.users u ON u.login = m.rolname
            WHERE r.rolname LIKE @p AND (@r::text IS NULL OR r.rolname = @r::text)
            UNION ALL SELECT 'db_owner', 'dbo', 10 WHERE @r::text IS NULL OR @r::text = @o
            ORDER BY 1, 2", new[] { "DbRole", "MemberName", "MemberSID" }, ("p", _db + "$%"), ("r", role == null ? null : DbRole(role)), ("o", DbRole("db_owner")));
        SidColumn(rs, 2);
        WriteResult(rs);
    }

    void SidColumn(ResultSet rs, int i)
    {
        rs.Columns[i].Type = SqlType.VarBinary;
        foreach (var row in rs.Rows) row[i] = row[i] == null ? null : Sid(row[i]);
    }

    void HelpSrvRoleMember(string role)
    {
        var r = role?.ToLowerInvariant();
        if (r != null && !ServerRoles.Contains(r)) throw new SqlError(15412, $"'{role}' is not a known fixed role.");
        // Only sysadmin, securityadmin and dbcreator can have members here, so asking for any
        // other fixed server role gives an empty set, while SQL Server lists its members.
        var rs = Query(@"SELECT x.role, r.rolname::text, r.oid::int FROM pg_roles r
            CROSS JOIN (VALUES ('sysadmin'), ('securityadmin'), ('dbcreator')) x(role)
            WHERE r.rolcanlogin AND r.oid <> 10 AND r.rolname NOT LIKE 'pg\_%'
              AND (@r::text IS NULL OR x.role = @r::text)
              AND ((x.role = 'sysadmin' AND r.rolsuper) OR (x.role = 'securityadmin' AND r.rolcreaterole) OR (x.role = 'dbcreator' AND r.rolcreatedb))
            ORDER BY 1, 2", new[] { "ServerRole", "MemberName", "MemberSID" }, ("r", r));
        SidColumn(rs, 2);
        WriteResult(rs);
    }

    void HelpUser(string name)
    {
        if (name != null && RoleExists(DbRole(name)))
        {
            var roleSet = Query($@"SELECT {RoleName("r")}::text, r.oid::int, coalesce(u.name::text, m.rolname::text), m.oid::int
                FROM pg_roles r JOIN pg_auth_members am ON am.roleid = r.oid JOIN pg_roles m ON m.oid = am.member LEFT JOIN standin.users u ON u.login = m.rolname
                WHERE r.rolname = @r ORDER BY 3", new[] { "Role_name", "Role_id", "Users_in_role", "Userid" }, ("r", DbRole(name)));
            WriteResult(roleSet);
            return;
        }
        var rs = Query($@"SELECT * FROM (
              SELECT u.name::text AS username, coalesce({RoleName("r")}, 'public')::text AS rolename, u.login AS loginname, @d::text AS defdb, u.default_schema AS defschema, l.oid::int AS uid, l.oid::int AS sid
                FROM standin.users u JOIN pg_roles l ON l.rolname = u.login
                LEFT JOIN pg_auth_members am ON am.member = l.oid LEFT JOIN pg_roles r ON r.oid = am.roleid AND r.rolname LIKE @p
                WHERE am.roleid IS NULL OR r.oid IS NOT NULL
              UNION ALL SELECT 'dbo', 'db_owner', 'sa', @d::text, 'dbo', 1, 1) x
            WHERE @n::text IS NULL OR lower(x.username) = lower(@n::text)
            ORDER BY 1, 2", new[] { "UserName", "RoleName", "LoginName", "DefDBName", "DefSchemaName", "UserID", "SID" }, ("p", _db + "$%"), ("d", _dbName), ("n", name));
        // A user that is only in roles of other databases still shows once, as a member of public.
        var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        rs.Rows = rs.Rows.Where(row => row[1] as string != "public" || seen.Add((string)row[0])).ToList();
        if (name != null && rs.Rows.Count == 0) throw new SqlError(15198, $"The name supplied ({name}) is not a user, role, or aliased login.");
        SidColumn(rs, 6);
        WriteResult(rs);
    }

    void HelpLogins(string pattern)
    {
        // DefDBName, DefLangName and ARemote are fixed values in this stub, while SQL Server
        // reports each login's own default database and language.
        var logins = Query(@"SELECT r.rolname::text, r.oid::int, 'master'::text, 'us_english'::text,
                CASE WHEN EXISTS (SELECT 1 FROM standin.users u WHERE u.login = r.rolname) THEN 'yes' ELSE 'NO' END, 'no'::text
            FROM pg_roles r WHERE r.rolcanlogin AND r.oid <> 10 AND r.rolname NOT LIKE 'pg\_%' AND (@p::text IS NULL OR r.rolname LIKE lower(@p::text))
            ORDER BY 1", new[] { "LoginName", "SID", "DefDBName", "DefLangName", "AUser", "ARemote" }, ("p", pattern));
        if (pattern != null && logins.Rows.Count == 0) throw new SqlError(15007, $"'{pattern}' is not a valid login or you do not have permission.");
        SidColumn(logins, 1);
        WriteResult(logins);
        var users = Query(@"SELECT u.login, @d::text, u.name::text, 'User'::text FROM standin.users u WHERE @p::text IS NULL OR u.login LIKE lower(@p::text) ORDER BY 1",
            new[] { "LoginName", "DBName", "UserName", "UserOrAlias" }, ("p", pattern), ("d", _dbName));
        WriteResult(users);
    }

    // ---- databases ------------------------------------------------------------------------

    void CreateDatabase(string name)
    {
        if (!RoleFlag("rolcreatedb")) throw new SqlError(262, "CREATE DATABASE permission denied in database 'master'.", 14);
        var db = PgDbName(name);
        using var conn = new NpgsqlConnection(new NpgsqlConnectionStringBuilder(Program.PgAdmin) { Database = "postgres", Pooling = false }.ConnectionString);
        conn.Open();
        using (var chk = new NpgsqlCommand("SELECT 1 FROM pg_database WHERE datname = @n", conn))
        {
            chk.Parameters.AddWithValue("n", db);
            if (chk.ExecuteScalar() != null) throw new SqlError(1801, $"Database '{name}' already exists. Choose a different database name.");
        }
        using (var cmd = new NpgsqlCommand($"CREATE DATABASE {Q(db)} TEMPLATE template1", conn)) cmd.ExecuteNonQuery();
        using (var cmd = new NpgsqlCommand($"COMMENT ON DATABASE {Q(db)} IS {Lit(Translator.Unbracket(name))}", conn)) cmd.ExecuteNonQuery();
        // A database's settings are not copied from its template: dbo first, as setup.sql sets it.
        using (var cmd = new NpgsqlCommand($"ALTER DATABASE {Q(db)} SET search_path = dbo, sys, public", conn)) cmd.ExecuteNonQuery();
    }

    void DropDatabase(string name)
    {
        if (!_sysadmin) throw new SqlError(3701, $"Cannot drop the database '{name}', because it does not exist or you do not have permission.", 14);
        using var conn = new NpgsqlConnection(new NpgsqlConnectionStringBuilder(Program.PgAdmin) { Database = "postgres", Pooling = false }.ConnectionString);
        conn.Open();
        using var cmd = new NpgsqlCommand($"DROP DATABASE {Q(PgDbName(name))} WITH (FORCE)", conn);
        try { cmd.ExecuteNonQuery(); }
        catch (PostgresException) { throw new SqlError(3701, $"Cannot drop the database '{name}', because it does not exist or you do not have permission.", 14); }
    }
}
