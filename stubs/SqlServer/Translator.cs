// Stand-in for Microsoft SQL Server: turns one parsed T-SQL statement (ScriptDom) into PostgreSQL.
// The statement's own tokens are written out again with edits: names become lower-case quoted
// PostgreSQL names (SQL Server compares names without case), N'' strings lose the N, types map to
// PostgreSQL types, and the T-SQL-only forms (TOP, CONVERT, DELETE/UPDATE ... FROM, APPLY, table
// hints, filegroups, clustered indexes) are rebuilt. Functions that PostgreSQL lacks are defined in
// setup.sql under their T-SQL names.
using Microsoft.SqlServer.TransactSql.ScriptDom;
using System.Text;

namespace SqlServerStandIn;

/// <summary>
/// Translates one parsed T-SQL statement into PostgreSQL text by visiting its syntax tree and then
/// replaying its own tokens. The visit methods do not build output directly: they blank or replace
/// single tokens, add text before or after a token, or register a deferred rewrite for a whole
/// token range. Emit then walks the tokens and uses the longest registered range that fits inside
/// the span being emitted. Range texts are lambdas, so they run only at emit time and see every
/// token edit made during the visit. Session values from TranslateContext, such as the row count
/// and transaction count, are written into the output as literals.
/// </summary>
sealed class TranslateContext
{
    public string Database = "tcm";
    public long RowCount, Error, TranCount, Spid = 51;
    public string ServerName = "localhost";
}

/// <summary>The output name SQL Server gives a result column: as written (an alias or a column
/// reference), the declared name (Declared), or none.</summary>
sealed class NameHint
{
    public string Name;
    public bool Declared;
}

sealed class Translator : TSqlFragmentVisitor
{
    readonly IList<TSqlParserToken> _t;
    readonly TranslateContext _ctx;
    readonly string[] _repl;
    readonly Dictionary<int, string> _before = new(), _after = new();
    readonly Dictionary<int, List<(int end, Func<string> f)>> _ranges = new();
    readonly HashSet<(int, int)> _active = new();
    /// <summary>Names written by CREATE TABLE / ALTER TABLE ADD / CREATE VIEW (lower -> declared).</summary>
    public readonly Dictionary<string, string> DeclaredNames = new();

    Translator(IList<TSqlParserToken> tokens, TranslateContext ctx)
    {
        _t = tokens; _ctx = ctx; _repl = new string[tokens.Count];
    }

    public static string Translate(TSqlFragment node, TranslateContext ctx, out Dictionary<string, string> declared)
    {
        var tr = new Translator(node.ScriptTokenStream, ctx);
        node.Accept(tr);
        declared = tr.DeclaredNames;
        return tr.Emit(node.FirstTokenIndex, node.LastTokenIndex).Trim().TrimEnd(';');
    }

    /// <summary>Translates a scalar expression or predicate of a statement on its own.</summary>
    public static string TranslatePart(TSqlFragment node, TranslateContext ctx)
    {
        var tr = new Translator(node.ScriptTokenStream, ctx);
        node.Accept(tr);
        int a = node.FirstTokenIndex;
        if (node is ExistsPredicate && !tr.IsWord(a, "EXISTS") && tr.IsWord(tr.Prev(a), "EXISTS")) a = tr.Prev(a);
        return tr.Emit(a, node.LastTokenIndex).Trim();
    }

    /// <summary>@Name as a PostgreSQL parameter placeholder (@0 would be PostgreSQL's abs operator).</summary>
    public static string VariableName(string text)
    {
        var n = text.TrimStart('@').ToLowerInvariant();
        return n.Length > 0 && char.IsDigit(n[0]) ? "@_" + n : "@" + n;
    }

    public static string Quote(string name) => "\"" + name.ToLowerInvariant().Replace("\"", "\"\"") + "\"";

    public static string Unbracket(string text)
    {
        if (text.Length >= 2 && text[0] == '[') return text.Substring(1, text.Length - 2).Replace("]]", "]");
        if (text.Length >= 2 && text[0] == '"') return text.Substring(1, text.Length - 2).Replace("\"\"", "\"");
        return text;
    }

    // ---- emission -------------------------------------------------------------------------

    string Default(TSqlParserToken tok)
    {
        switch (tok.TokenType)
        {
            case TSqlTokenType.UnicodeStringLiteral: return tok.Text.Substring(1);
            case TSqlTokenType.QuotedIdentifier: return Quote(Unbracket(tok.Text));
            case TSqlTokenType.Variable: return VariableName(tok.Text);
            case TSqlTokenType.AsciiStringLiteral: return tok.Text;
            case TSqlTokenType.HexLiteral: return "'\\x" + tok.Text.Substring(2) + "'::bytea";
            default: return tok.Text;
        }
    }

    public string Emit(int a, int b)
    {
        var sb = new StringBuilder();
        for (int i = a; i <= b && i < _t.Count; i++)
        {
            if (_ranges.TryGetValue(i, out var list))
            {
                var pick = list.Where(r => r.end <= b && !_active.Contains((i, r.end))).OrderByDescending(r => r.end).FirstOrDefault();
                if (pick.f != null)
                {
                    _active.Add((i, pick.end));
                    sb.Append(pick.f());
                    _active.Remove((i, pick.end));
                    i = pick.end;
                    continue;
                }
            }
            if (_before.TryGetValue(i, out var pre)) sb.Append(pre);
            sb.Append(_repl[i] ?? Default(_t[i]));
            // T-SQL reads "5GROUP BY" as 5 GROUP BY; PostgreSQL wants a space after a number.
            if (_repl[i] == null && _t[i].TokenType is TSqlTokenType.Integer or TSqlTokenType.Numeric or TSqlTokenType.Real
                && i + 1 < _t.Count && _t[i + 1].Text is { Length: > 0 } next && (char.IsLetter(next[0]) || next[0] == '_')) sb.Append(' ');
            if (_after.TryGetValue(i, out var post)) sb.Append(post);
        }
        return sb.ToString();
    }

    string Emit(TSqlFragment f) => f == null ? "" : Emit(f.FirstTokenIndex, f.LastTokenIndex);

    void Range(TSqlFragment f, Func<string> text) => Range(f.FirstTokenIndex, f.LastTokenIndex, text);
    void Range(int a, int b, Func<string> text)
    {
        if (!_ranges.TryGetValue(a, out var list)) _ranges[a] = list = new();
        list.Add((b, text));
    }

    void Set(int i, string text) { _repl[i] = text; }
    void Hide(int a, int b) { for (int i = a; i <= b; i++) _repl[i] = ""; }
    void After(int i, string text) => _after[i] = text + (_after.TryGetValue(i, out var s) ? s : "");
    void Before(int i, string text) => _before[i] = (_before.TryGetValue(i, out var s) ? s : "") + text;

    bool IsWord(int i, string word) => i >= 0 && i < _t.Count && string.Equals(_t[i].Text, word, StringComparison.OrdinalIgnoreCase);
    bool IsSpace(int i) => _t[i].TokenType is TSqlTokenType.WhiteSpace or TSqlTokenType.SingleLineComment or TSqlTokenType.MultilineComment;
    int Next(int i) { i++; while (i < _t.Count && IsSpace(i)) i++; return i; }
    int Prev(int i) { i--; while (i >= 0 && IsSpace(i)) i--; return i; }
    int MatchParen(int open)
    {
        int depth = 0;
        for (int i = open; i < _t.Count; i++)
        {
            if (_t[i].TokenType == TSqlTokenType.LeftParenthesis) depth++;
            else if (_t[i].TokenType == TSqlTokenType.RightParenthesis && --depth == 0) return i;
        }
        return _t.Count - 1;
    }

    // ---- types ----------------------------------------------------------------------------

    public static string MapType(DataTypeReference dt, bool cast)
    {
        if (dt is SqlDataTypeReference s)
        {
            var p = s.Parameters;
            string P(int i) => i < p.Count ? p[i].Value : null;
            bool max = p.Count > 0 && p[0] is MaxLiteral;
            switch (s.SqlDataTypeOption)
            {
                case SqlDataTypeOption.Int: return "integer";
                case SqlDataTypeOption.BigInt: return "bigint";
                // SQL Server's tinyint holds only 0 to 255, but smallint here also accepts
                // negative values and values up to 32767, so out-of-range values that SQL Server
                // rejects are stored without error.
                case SqlDataTypeOption.SmallInt: case SqlDataTypeOption.TinyInt: return "smallint";
                case SqlDataTypeOption.Bit: return "boolean";
                case SqlDataTypeOption.Decimal: case SqlDataTypeOption.Numeric:
                    return p.Count == 0 ? "numeric(18,0)" : p.Count == 1 ? $"numeric({P(0)},0)" : $"numeric({P(0)},{P(1)})";
                case SqlDataTypeOption.Money: return "numeric(19,4)";
                case SqlDataTypeOption.SmallMoney: return "numeric(10,4)";
                case SqlDataTypeOption.Float: return p.Count > 0 && int.TryParse(P(0), out var n) && n <= 24 ? "real" : "double precision";
                case SqlDataTypeOption.Real: return "real";
                // SQL Server rounds datetime to steps of about 3 ms and smalldatetime to the
                // minute, whereas timestamp(3) keeps any millisecond, so stored values can differ
                // from SQL Server's.
                case SqlDataTypeOption.DateTime: case SqlDataTypeOption.SmallDateTime: return "timestamp(3)";
                // datetime2 keeps 100 ns (7 digits) in SQL Server, while PostgreSQL's timestamp
                // keeps microseconds. Any declared precision such as datetime2(0) is dropped here.
                case SqlDataTypeOption.DateTime2: return "timestamp";
                case SqlDataTypeOption.Date: return "date";
                case SqlDataTypeOption.Time: return "time";
                case SqlDataTypeOption.DateTimeOffset: return "timestamptz";
                case SqlDataTypeOption.Char: case SqlDataTypeOption.VarChar: case SqlDataTypeOption.NChar:
                case SqlDataTypeOption.NVarChar: case SqlDataTypeOption.Text: case SqlDataTypeOption.NText:
                    if (cast && p.Count > 0 && !max) return $"varchar({P(0)})";
                    return cast ? "text" : "citext";
                case SqlDataTypeOption.Binary: case SqlDataTypeOption.VarBinary: case SqlDataTypeOption.Image:
                // SQL Server fills a rowversion or timestamp column automatically on every insert
                // and update. Here it becomes a plain bytea column that nothing fills.
                case SqlDataTypeOption.Timestamp: case SqlDataTypeOption.Rowversion:
                    return "bytea";
                case SqlDataTypeOption.UniqueIdentifier: return "uuid";
                case SqlDataTypeOption.Sql_Variant: return "text";
                default: return s.SqlDataTypeOption.ToString().ToLowerInvariant();
            }
        }
        if (dt is XmlDataTypeReference) return "text";
        var name = dt.Name.BaseIdentifier.Value.ToLowerInvariant();
        return name switch { "sysname" => cast ? "text" : "citext", "xml" => "text", _ => name };
    }

    /// <summary>The T-SQL type name of a declaration, as the executor types its parameters.</summary>
    public static string TSqlTypeName(DataTypeReference dt)
    {
        if (dt is SqlDataTypeReference s) return s.SqlDataTypeOption.ToString().ToLowerInvariant();
        return dt?.Name?.BaseIdentifier?.Value?.ToLowerInvariant() ?? "sql_variant";
    }

    // ---- names ----------------------------------------------------------------------------

    static readonly HashSet<string> SysObjects = new(StringComparer.OrdinalIgnoreCase)
    { "syslogins", "sysdatabases", "sysusers", "sql_logins", "server_principals", "databases", "database_principals", "database_role_members", "objects", "tables" };

    public string ObjectName(SchemaObjectName n)
    {
        var b = n.BaseIdentifier.Value;
        var schema = n.SchemaIdentifier?.Value?.ToLowerInvariant();
        var db = n.DatabaseIdentifier?.Value?.ToLowerInvariant();
        if (schema == "sys" || ((db == "master" || schema == null || schema == "dbo") && SysObjects.Contains(b) && (schema == "sys" || db == "master" || b.StartsWith("sys", StringComparison.OrdinalIgnoreCase))))
            return "sys." + Quote(b);
        if (b.StartsWith("#")) return Quote(b);
        if (schema == null || schema == "dbo") return Quote(b);
        return Quote(schema) + "." + Quote(b);
    }

    public override void ExplicitVisit(Identifier node)
    {
        if (node.FirstTokenIndex >= 0 && _repl[node.FirstTokenIndex] == null) Set(node.FirstTokenIndex, Quote(node.Value));
    }

    public override void ExplicitVisit(SchemaObjectName node)
    {
        if (node.FirstTokenIndex < 0 || node.BaseIdentifier == null) return;
        Hide(node.FirstTokenIndex, node.LastTokenIndex);
        Set(node.FirstTokenIndex, ObjectName(node));
    }

    public override void ExplicitVisit(ColumnReferenceExpression node)
    {
        var ids = node.MultiPartIdentifier?.Identifiers;
        if (ids != null && ids.Count >= 3)
        {
            Hide(node.FirstTokenIndex, node.LastTokenIndex);
            Set(node.FirstTokenIndex, Quote(ids[ids.Count - 2].Value) + "." + Quote(ids[ids.Count - 1].Value));
            return;
        }
        base.ExplicitVisit(node);
    }

    public override void ExplicitVisit(SelectScalarExpression node)
    {
        if (node.ColumnName?.ValueExpression is StringLiteral lit)
        {
            Hide(node.ColumnName.FirstTokenIndex, node.ColumnName.LastTokenIndex);
            Set(node.ColumnName.FirstTokenIndex, Quote(lit.Value));
        }
        base.ExplicitVisit(node);
    }

    public override void ExplicitVisit(SelectSetVariable node)
    {
        // SELECT @v = expr: the executor reads the value; only the expression is selected.
        Hide(node.FirstTokenIndex, node.Expression.FirstTokenIndex - 1);
        node.Expression.Accept(this);
    }

    // ---- expressions ----------------------------------------------------------------------

    public override void ExplicitVisit(SqlDataTypeReference node) { Hide(node.FirstTokenIndex, node.LastTokenIndex); Set(node.FirstTokenIndex, MapType(node, false)); }
    public override void ExplicitVisit(UserDataTypeReference node) { Hide(node.FirstTokenIndex, node.LastTokenIndex); Set(node.FirstTokenIndex, MapType(node, false)); }
    public override void ExplicitVisit(XmlDataTypeReference node) { Hide(node.FirstTokenIndex, node.LastTokenIndex); Set(node.FirstTokenIndex, "text"); }

    /// <summary>Conversions whose SQL Server meaning differs from PostgreSQL's CAST go through setup.sql's functions.</summary>
    static string Converter(string type) => type switch
    {
        "integer" => "standin_int", "double precision" => "standin_float", "timestamp(3)" => "standin_datetime", _ => null
    };

    public override void ExplicitVisit(CastCall node)
    {
        var type = MapType(node.DataType, true);
        node.Parameter.Accept(this);
        var fn = Converter(type);
        Range(node, () => fn != null ? $"{fn}({Emit(node.Parameter)})" : $"CAST({Emit(node.Parameter)} AS {type})");
    }

    public override void ExplicitVisit(ConvertCall node)
    {
        var type = MapType(node.DataType, true);
        node.Parameter.Accept(this);
        node.Style?.Accept(this);
        var fn = Converter(type);
        Range(node, () => node.Style == null
            ? (fn != null ? $"{fn}({Emit(node.Parameter)})" : $"CAST({Emit(node.Parameter)} AS {type})")
            : $"CAST(standin_convert({Emit(node.Parameter)}, {Emit(node.Style)}, '{type}') AS {type})");
    }

    public override void ExplicitVisit(TryConvertCall node)
    {
        var type = MapType(node.DataType, true);
        node.Parameter.Accept(this);
        // SQL Server's TRY_CONVERT returns NULL when a value cannot be converted, but a plain
        // PostgreSQL CAST raises an error instead.
        Range(node, () => $"CAST({Emit(node.Parameter)} AS {type})");
    }

    public override void ExplicitVisit(IIfCall node)
    {
        base.ExplicitVisit(node);
        Range(node, () => $"(CASE WHEN {Emit(node.Predicate)} THEN {Emit(node.ThenExpression)} ELSE {Emit(node.ElseExpression)} END)");
    }

    static readonly Dictionary<string, string> FunctionNames = new(StringComparer.OrdinalIgnoreCase)
    {
        ["NEWID"] = "gen_random_uuid", ["SUM"] = "standin_sum", ["COUNT_BIG"] = "count", ["LOG"] = "ln", ["LOG10"] = "log",
        ["SCOPE_IDENTITY"] = "standin_identity", ["CEILING"] = "ceiling", ["ISNULL"] = "isnull", ["LEN"] = "len",
        ["SUSER_NAME"] = "suser_sname", ["USER_NAME"] = "user_name", ["NEWSEQUENTIALID"] = "gen_random_uuid",
    };

    public override void ExplicitVisit(FunctionCall node)
    {
        var name = node.FunctionName.Value;
        var upper = name.ToUpperInvariant();
        if (upper is "ERROR_MESSAGE" or "ERROR_NUMBER" or "ERROR_SEVERITY" or "ERROR_STATE" or "XACT_STATE")
        {
            Hide(node.FirstTokenIndex, node.LastTokenIndex);
            // SQL Server's XACT_STATE also returns -1 for an open transaction that can no longer
            // commit. Here the result is only 1 or 0, taken from the transaction count at
            // translation time.
            Set(node.FirstTokenIndex, upper == "XACT_STATE" ? (_ctx.TranCount > 0 ? "1" : "0") : "@__" + upper.ToLowerInvariant());
            return;
        }
        var mapped = FunctionNames.TryGetValue(name, out var m) ? m : name.ToLowerInvariant();
        if (node.CallTarget != null)
        {
            Hide(node.CallTarget.FirstTokenIndex, node.FunctionName.LastTokenIndex);
            Set(node.CallTarget.FirstTokenIndex, mapped);
        }
        else Set(node.FunctionName.FirstTokenIndex, mapped);
        int start = 0;
        if (upper is "DATEADD" or "DATEDIFF" or "DATEPART" or "DATENAME" && node.Parameters.Count > 0)
        {
            var p0 = node.Parameters[0];
            Hide(p0.FirstTokenIndex, p0.LastTokenIndex);
            Set(p0.FirstTokenIndex, "'" + Unbracket(_t[p0.FirstTokenIndex].Text).ToLowerInvariant() + "'");
            start = 1;
        }
        for (int i = start; i < node.Parameters.Count; i++) node.Parameters[i].Accept(this);
        node.OverClause?.Accept(this);
        if (upper == "COUNT") After(node.LastTokenIndex, "::integer"); // SQL Server's COUNT is an int
    }

    public override void ExplicitVisit(CoalesceExpression node)
    {
        base.ExplicitVisit(node);
        // Two arguments go through isnull (setup.sql), which mixes bit, text and numbers as SQL Server does.
        if (node.Expressions.Count == 2 && IsWord(node.FirstTokenIndex, "COALESCE")) Set(node.FirstTokenIndex, "isnull");
    }

    public override void ExplicitVisit(ParameterlessCall node)
    {
        var text = node.ParameterlessCallType switch
        {
            ParameterlessCallType.SystemUser => "standin_login()",
            ParameterlessCallType.CurrentTimestamp => "getdate()",
            _ => "standin_user()",
        };
        Hide(node.FirstTokenIndex, node.LastTokenIndex);
        Set(node.FirstTokenIndex, text);
    }

    public override void ExplicitVisit(GlobalVariableExpression node)
    {
        var text = node.Name.ToUpperInvariant() switch
        {
            "@@ROWCOUNT" => _ctx.RowCount.ToString(),
            "@@ERROR" => _ctx.Error.ToString(),
            "@@TRANCOUNT" => _ctx.TranCount.ToString(),
            "@@SPID" => _ctx.Spid.ToString(),
            "@@IDENTITY" => "standin_identity()",
            "@@SERVERNAME" => "'" + _ctx.ServerName.Replace("'", "''") + "'",
            "@@VERSION" => "'Microsoft SQL Server 2014 - 12.0.2000.8 (SQL Server stand-in over PostgreSQL)'",
            "@@LANGUAGE" => "'us_english'",
            "@@DATEFIRST" => "7",
            _ => "NULL",
        };
        Set(node.FirstTokenIndex, text);
    }

    public override void ExplicitVisit(QuerySpecification node)
    {
        base.ExplicitVisit(node);
        if (node.TopRowFilter != null)
        {
            var top = node.TopRowFilter;
            var sb = new StringBuilder();
            for (int i = top.Expression.FirstTokenIndex; i <= top.Expression.LastTokenIndex; i++) sb.Append(Default(_t[i]));
            Hide(top.FirstTokenIndex, top.LastTokenIndex);
            // TOP n PERCENT keeps that share of the rows in SQL Server, but here it limits nothing
            // at any percentage. WITH TIES is hidden along with the rest of TOP, so tied rows
            // beyond n are not returned.
            if (!top.Percent) After(node.LastTokenIndex, " LIMIT " + sb); // TOP 100 PERCENT (views) limits nothing
        }
    }

    public override void ExplicitVisit(ExpressionWithSortOrder node)
    {
        base.ExplicitVisit(node);
        // SQL Server sorts NULL lowest (first ascending, last descending); PostgreSQL the reverse.
        Set(node.LastTokenIndex, (_repl[node.LastTokenIndex] ?? Default(_t[node.LastTokenIndex])) + (node.SortOrder == SortOrder.Descending ? " NULLS LAST" : " NULLS FIRST"));
    }

    public override void ExplicitVisit(NamedTableReference node)
    {
        base.ExplicitVisit(node);
        if (node.TableHints.Count > 0)
        {
            int a = Prev(node.TableHints[0].FirstTokenIndex);
            if (_t[a].TokenType == TSqlTokenType.LeftParenthesis)
            {
                int w = Prev(a);
                if (IsWord(w, "WITH")) a = w;
                int close = MatchParen(Prev(node.TableHints[0].FirstTokenIndex));
                Hide(a, close);
            }
        }
    }

    public override void ExplicitVisit(UnqualifiedJoin node)
    {
        base.ExplicitVisit(node);
        if (node.UnqualifiedJoinType is UnqualifiedJoinType.CrossApply or UnqualifiedJoinType.OuterApply)
        {
            for (int i = node.FirstTableReference.LastTokenIndex + 1; i < node.SecondTableReference.FirstTokenIndex; i++)
            {
                if (IsWord(i, "CROSS")) Set(i, "CROSS JOIN");
                else if (IsWord(i, "OUTER")) Set(i, "LEFT JOIN");
                else if (IsWord(i, "APPLY")) Set(i, "LATERAL");
            }
            if (node.UnqualifiedJoinType == UnqualifiedJoinType.OuterApply) After(node.SecondTableReference.LastTokenIndex, " ON TRUE");
        }
    }

    public override void ExplicitVisit(BinaryLiteral node) { Set(node.FirstTokenIndex, "'\\x" + node.Value.Substring(2) + "'::bytea"); }

    // ---- DML ------------------------------------------------------------------------------

    public override void ExplicitVisit(InsertSpecification node)
    {
        base.ExplicitVisit(node);
        int first = node.FirstTokenIndex;
        if (IsWord(first, "INSERT") && !IsWord(Next(first), "INTO")) After(first, " INTO");
    }

    public override void ExplicitVisit(AssignmentSetClause node)
    {
        base.ExplicitVisit(node);
        var ids = node.Column?.MultiPartIdentifier?.Identifiers;
        if (ids != null && ids.Count > 1)
        {
            Hide(node.Column.FirstTokenIndex, node.Column.LastTokenIndex);
            Set(node.Column.FirstTokenIndex, Quote(ids[^1].Value));
        }
    }

    static IEnumerable<TableReference> Flatten(TableReference r)
    {
        if (r is JoinTableReference j) { foreach (var x in Flatten(j.FirstTableReference)) yield return x; foreach (var x in Flatten(j.SecondTableReference)) yield return x; }
        else if (r is JoinParenthesisTableReference p) { foreach (var x in Flatten(p.Join)) yield return x; }
        else yield return r;
    }

    /// <summary>For DELETE/UPDATE t ... FROM ...: the FROM item that t names (by alias or table).</summary>
    static NamedTableReference FindTarget(TableReference target, FromClause from)
    {
        if (target is not NamedTableReference nt || from == null) return null;
        var name = nt.SchemaObject.BaseIdentifier.Value;
        foreach (var r in from.TableReferences.SelectMany(Flatten).OfType<NamedTableReference>())
        {
            if (r.Alias != null ? string.Equals(r.Alias.Value, name, StringComparison.OrdinalIgnoreCase)
                                : string.Equals(r.SchemaObject.BaseIdentifier.Value, name, StringComparison.OrdinalIgnoreCase))
                return r;
        }
        return null;
    }

    string FromList(FromClause from) => string.Join(", ", from.TableReferences.Select(r => Emit(r)));

    public override void ExplicitVisit(DeleteSpecification node)
    {
        base.ExplicitVisit(node);
        int first = node.FirstTokenIndex;
        if (node.FromClause == null)
        {
            if (!IsWord(Next(first), "FROM")) After(first, " FROM");
            return;
        }
        var found = FindTarget(node.Target, node.FromClause);
        Range(node, () =>
        {
            var where = node.WhereClause?.SearchCondition;
            if (found == null)
                return $"DELETE FROM {Emit(node.Target)} USING {FromList(node.FromClause)}" + (where != null ? " WHERE " + Emit(where) : "");
            var alias = found.Alias != null ? Quote(found.Alias.Value) : ObjectName(found.SchemaObject);
            // The FROM clause keeps its own scope inside the subquery, as in T-SQL.
            return $"DELETE FROM {ObjectName(found.SchemaObject)} WHERE ctid IN (SELECT {alias}.ctid FROM {FromList(node.FromClause)}"
                + (where != null ? " WHERE " + Emit(where) : "") + ")";
        });
    }

    public override void ExplicitVisit(UpdateSpecification node)
    {
        base.ExplicitVisit(node);
        if (node.FromClause == null) return;
        var found = FindTarget(node.Target, node.FromClause);
        if (found == null) return; // UPDATE t SET ... FROM other WHERE ... is PostgreSQL already
        Range(node, () =>
        {
            var where = node.WhereClause?.SearchCondition;
            var alias = found.Alias != null ? Quote(found.Alias.Value) : ObjectName(found.SchemaObject);
            var sets = node.SetClauses.OfType<AssignmentSetClause>().ToList();
            // The new values are computed in the FROM clause's own scope, then matched by row.
            return $"UPDATE {ObjectName(found.SchemaObject)} AS \"__upd\" SET "
                + string.Join(", ", sets.Select((c, i) => $"{Quote(c.Column.MultiPartIdentifier.Identifiers[^1].Value)} = \"__src\".\"__v{i}\""))
                + $" FROM (SELECT {alias}.ctid AS \"__ctid\""
                + string.Concat(sets.Select((c, i) => $", ({Emit(c.NewValue)}) AS \"__v{i}\""))
                + $" FROM {FromList(node.FromClause)}" + (where != null ? " WHERE " + Emit(where) : "")
                + ") AS \"__src\" WHERE \"__upd\".ctid = \"__src\".\"__ctid\"";
        });
    }

    public override void ExplicitVisit(SelectStatement node)
    {
        base.ExplicitVisit(node);
        if (node.Into != null && node.Into.BaseIdentifier.Value.StartsWith("#")) Before(node.Into.FirstTokenIndex, "TEMP ");
    }

    // ---- DDL ------------------------------------------------------------------------------

    void HideWords(int a, int b, params string[] words)
    {
        for (int i = a; i <= b; i++)
            if (_t[i].TokenType != TSqlTokenType.QuotedIdentifier && words.Any(w => IsWord(i, w))) Set(i, "");
    }

    /// <summary>Hides "WITH (index options)" and "ON filegroup" inside [a, b].</summary>
    void HideStorage(int a, int b)
    {
        for (int i = a; i <= b; i++)
        {
            if (IsWord(i, "WITH") && _t[Next(i)].TokenType == TSqlTokenType.LeftParenthesis)
            {
                int close = MatchParen(Next(i));
                Hide(i, close); i = close;
            }
            else if ((IsWord(i, "ON") || IsWord(i, "TEXTIMAGE_ON")) && Next(i) <= b &&
                     (_t[Next(i)].TokenType is TSqlTokenType.QuotedIdentifier or TSqlTokenType.Identifier || IsWord(Next(i), "PRIMARY")))
            {
                Hide(i, Next(i)); i = Next(i);
            }
        }
    }

    public override void ExplicitVisit(CreateTableStatement node)
    {
        base.ExplicitVisit(node);
        Record(node.SchemaObjectName.BaseIdentifier.Value);
        foreach (var c in node.Definition.ColumnDefinitions) Record(c.ColumnIdentifier.Value);
        if (node.SchemaObjectName.BaseIdentifier.Value.StartsWith("#"))
            for (int i = node.FirstTokenIndex; i < node.SchemaObjectName.FirstTokenIndex; i++) if (IsWord(i, "TABLE")) Set(i, "TEMP TABLE");
        int close = node.Definition.LastTokenIndex + 1;
        while (close < node.LastTokenIndex && _t[close].TokenType != TSqlTokenType.RightParenthesis) close++;
        for (int i = close + 1; i <= node.LastTokenIndex; i++) if (_t[i].TokenType != TSqlTokenType.Semicolon) Set(i, "");
    }

    void Record(string name)
    {
        if (!string.IsNullOrEmpty(name) && !name.StartsWith("#")) DeclaredNames[name.ToLowerInvariant()] = name;
    }

    public override void ExplicitVisit(ColumnDefinition node)
    {
        base.ExplicitVisit(node);
        if (node.IdentityOptions != null)
        {
            Hide(node.IdentityOptions.FirstTokenIndex, node.IdentityOptions.LastTokenIndex);
            // The seed and increment of IDENTITY(seed, increment) are dropped, so numbering starts
            // at 1 and steps by 1. BY DEFAULT also accepts explicit values in the column, which
            // SQL Server rejects unless IDENTITY_INSERT is on.
            Set(node.IdentityOptions.FirstTokenIndex, "GENERATED BY DEFAULT AS IDENTITY");
        }
        if (node.Collation != null) { Hide(Prev(node.Collation.FirstTokenIndex), node.Collation.LastTokenIndex); }
        // citext holds any length: a check keeps a character column to its declared length, as SQL Server does (8152).
        if (node.DataType is SqlDataTypeReference { Parameters.Count: > 0 } s && s.Parameters[0] is not MaxLiteral &&
            s.SqlDataTypeOption is SqlDataTypeOption.NVarChar or SqlDataTypeOption.VarChar or SqlDataTypeOption.NChar or SqlDataTypeOption.Char)
            After(node.DataType.LastTokenIndex, $" CONSTRAINT {Quote(node.ColumnIdentifier.Value + "$length")} CHECK (char_length(rtrim({Quote(node.ColumnIdentifier.Value)})) <= {s.Parameters[0].Value})");
        HideWords(node.FirstTokenIndex, node.LastTokenIndex, "ROWGUIDCOL", "CLUSTERED", "NONCLUSTERED", "SPARSE");
        HideStorage(node.FirstTokenIndex, node.LastTokenIndex);
        for (int i = node.FirstTokenIndex; i <= node.LastTokenIndex; i++)
            if (IsWord(i, "NOT") && IsWord(Next(i), "FOR") && IsWord(Next(Next(i)), "REPLICATION")) Hide(i, Next(Next(i)));
    }

    public override void ExplicitVisit(UniqueConstraintDefinition node)
    {
        base.ExplicitVisit(node);
        HideWords(node.FirstTokenIndex, node.LastTokenIndex, "CLUSTERED", "NONCLUSTERED", "ASC", "DESC");
        HideStorage(node.FirstTokenIndex, node.LastTokenIndex);
        // "WITH (...)" / "ON [PRIMARY]" may follow the constraint's own tokens.
        int i = Next(node.LastTokenIndex);
        if (i < _t.Count && (IsWord(i, "WITH") || IsWord(i, "ON"))) HideStorage(i, Math.Min(_t.Count - 1, MatchParenOrWord(i)));
    }

    int MatchParenOrWord(int i)
    {
        int end = i;
        while (end < _t.Count - 1 && (IsWord(end, "WITH") || IsWord(end, "ON") || _t[end].TokenType == TSqlTokenType.LeftParenthesis || IsSpace(end)))
        {
            if (_t[end].TokenType == TSqlTokenType.LeftParenthesis) { end = MatchParen(end) + 1; continue; }
            if (IsWord(end, "ON")) { end = Next(end) + 1; continue; }
            end++;
        }
        return end;
    }

    public override void ExplicitVisit(ForeignKeyConstraintDefinition node)
    {
        base.ExplicitVisit(node);
        for (int i = node.FirstTokenIndex; i <= node.LastTokenIndex; i++)
            if (IsWord(i, "NOT") && IsWord(Next(i), "FOR") && IsWord(Next(Next(i)), "REPLICATION")) Hide(i, Next(Next(i)));
    }

    public override void ExplicitVisit(AlterTableAddTableElementStatement node)
    {
        base.ExplicitVisit(node);
        foreach (var c in node.Definition.ColumnDefinitions) Record(c.ColumnIdentifier.Value);
        for (int i = node.FirstTokenIndex; i < node.Definition.FirstTokenIndex; i++)
            if (IsWord(i, "WITH") && (IsWord(Next(i), "CHECK") || IsWord(Next(i), "NOCHECK"))) Hide(i, Next(i));
        var defaults = node.Definition.TableConstraints.OfType<DefaultConstraintDefinition>().Where(d => d.Column != null).ToList();
        if (defaults.Count > 0)
        {
            Range(node, () => $"ALTER TABLE {ObjectName(node.SchemaObjectName)} " +
                string.Join(", ", defaults.Select(d => $"ALTER COLUMN {Quote(d.Column.Value)} SET DEFAULT {Emit(d.Expression)}")));
            return;
        }
        var elements = node.Definition.ColumnDefinitions.Cast<TSqlFragment>().Concat(node.Definition.TableConstraints).OrderBy(e => e.FirstTokenIndex).ToList();
        for (int k = 1; k < elements.Count; k++) Before(elements[k].FirstTokenIndex, "ADD ");
    }

    public override void ExplicitVisit(AlterTableAlterColumnStatement node)
    {
        base.ExplicitVisit(node);
        if (node.DataType == null) return;
        var col = Quote(node.ColumnIdentifier.Value);
        var type = MapType(node.DataType, false);
        Range(node, () =>
        {
            var s = $"ALTER TABLE {ObjectName(node.SchemaObjectName)} ALTER COLUMN {col} TYPE {type} USING {col}::{type}";
            bool notNull = false, isNull = false;
            for (int i = node.DataType.LastTokenIndex + 1; i <= node.LastTokenIndex; i++)
            {
                if (IsWord(i, "NOT") && IsWord(Next(i), "NULL")) { notNull = true; break; }
                if (IsWord(i, "NULL")) isNull = true;
            }
            if (notNull) s += $", ALTER COLUMN {col} SET NOT NULL";
            else if (isNull) s += $", ALTER COLUMN {col} DROP NOT NULL";
            return s;
        });
    }

    public override void ExplicitVisit(AlterTableDropTableElementStatement node)
    {
        base.ExplicitVisit(node);
        Range(node, () => $"ALTER TABLE {ObjectName(node.SchemaObjectName)} " + string.Join(", ", node.AlterTableDropTableElements.Select(e =>
            (e.TableElementType == TableElementType.Constraint ? "DROP CONSTRAINT IF EXISTS " : "DROP COLUMN ") + Quote(e.Name.Value))));
    }

    public string IndexName(SchemaObjectName table, string index) => Quote(table.BaseIdentifier.Value + "$" + index);

    public override void ExplicitVisit(CreateIndexStatement node)
    {
        base.ExplicitVisit(node);
        Range(node, () =>
        {
            var s = new StringBuilder("CREATE ");
            if (node.Unique) s.Append("UNIQUE ");
            s.Append("INDEX ").Append(IndexName(node.OnName, node.Name.Value)).Append(" ON ").Append(ObjectName(node.OnName)).Append(" (");
            s.Append(string.Join(", ", node.Columns.Select(c => Emit(c.Column) + (c.SortOrder == SortOrder.Descending ? " DESC" : ""))));
            s.Append(')');
            if (node.IncludeColumns.Count > 0) s.Append(" INCLUDE (").Append(string.Join(", ", node.IncludeColumns.Select(c => Emit(c)))).Append(')');
            if (node.FilterPredicate != null) s.Append(" WHERE ").Append(Emit(node.FilterPredicate));
            return s.ToString();
        });
    }

    public override void ExplicitVisit(DropIndexStatement node)
    {
        base.ExplicitVisit(node);
        var names = new List<string>();
        foreach (var c in node.DropIndexClauses)
        {
            if (c is DropIndexClause d) names.Add(IndexName(d.Object, d.Index.Value));
            else if (c is BackwardsCompatibleDropIndexClause b)
                names.Add(Quote(b.Index.SchemaIdentifier?.Value + "$" + b.Index.BaseIdentifier.Value));
        }
        // SQL Server raises an error for DROP INDEX on an index that does not exist, but IF EXISTS
        // makes this succeed silently.
        Range(node, () => "DROP INDEX IF EXISTS " + string.Join(", ", names));
    }

    public override void ExplicitVisit(CreateViewStatement node) { base.ExplicitVisit(node); ViewRange(node, false); }
    public override void ExplicitVisit(AlterViewStatement node) { base.ExplicitVisit(node); ViewRange(node, true); }
    public override void ExplicitVisit(CreateOrAlterViewStatement node) { base.ExplicitVisit(node); ViewRange(node, true); }

    void ViewRange(ViewStatementBody node, bool replace)
    {
        Record(node.SchemaObjectName.BaseIdentifier.Value);
        foreach (var h in OutputNames(node.SelectStatement.QueryExpression)) if (h?.Name != null && !h.Declared) Record(h.Name);
        foreach (var c in node.Columns) Record(c.Value);
        // SQL Server's ALTER VIEW keeps permissions on the view and views that depend on it.
        // Dropping and recreating the view loses its grants, and PostgreSQL refuses the DROP when
        // another view depends on it.
        Range(node, () => (replace ? $"DROP VIEW IF EXISTS {ObjectName(node.SchemaObjectName)}; " : "") +
            $"CREATE VIEW {ObjectName(node.SchemaObjectName)}" +
            (node.Columns.Count > 0 ? " (" + string.Join(", ", node.Columns.Select(c => Quote(c.Value))) + ")" : "") +
            " AS " + Emit(node.SelectStatement));
    }

    // ---- result names ---------------------------------------------------------------------

    /// <summary>Output names of a query, one per select element; null marks a * (count unknown).</summary>
    public static List<NameHint> OutputNames(QueryExpression q)
    {
        while (q is BinaryQueryExpression b) q = b.FirstQueryExpression;
        while (q is QueryParenthesisExpression p) q = p.QueryExpression;
        var list = new List<NameHint>();
        if (q is not QuerySpecification spec) return list;
        foreach (var e in spec.SelectElements)
        {
            switch (e)
            {
                case SelectStarExpression: list.Add(null); break;
                case SelectScalarExpression s when s.ColumnName != null:
                    list.Add(new NameHint { Name = s.ColumnName.Value ?? (s.ColumnName.ValueExpression as StringLiteral)?.Value }); break;
                case SelectScalarExpression s when s.Expression is ColumnReferenceExpression c && c.MultiPartIdentifier != null:
                    list.Add(new NameHint { Name = c.MultiPartIdentifier.Identifiers[^1].Value }); break; // as written, as SQL Server names it
                default: list.Add(new NameHint { Name = "" }); break;
            }
        }
        return list;
    }
}
