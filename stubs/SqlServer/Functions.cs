// Stand-in for Microsoft SQL Server: CREATE FUNCTION. A T-SQL user function becomes a PostgreSQL
// function of the same name: an inline table-valued function (RETURNS TABLE AS RETURN SELECT) an
// SQL function returning its SELECT's columns, a scalar function a PL/pgSQL function whose
// statements (DECLARE, SET, IF/ELSE, WHILE, SELECT @v = ..., RETURN) are rewritten one by one.
using Microsoft.SqlServer.TransactSql.ScriptDom;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn;

sealed partial class Session
{
    void CreateFunction(FunctionStatementBody cf)
    {
        var name = Q(cf.Name.BaseIdentifier.Value);
        // Only each parameter's name and type are kept, and a T-SQL default value is dropped. A
        // call here must therefore pass every argument, where SQL Server accepts DEFAULT for a
        // parameter that has a default.
        var ps = cf.Parameters.Select(p => (name: p.VariableName.Value.TrimStart('@').ToLowerInvariant(), type: Translator.MapType(p.DataType, false))).ToList();
        var ctx = Ctx();
        if (cf.ReturnType is SelectFunctionReturnType sel)
        {
            var select = Translator.TranslatePart(sel.SelectStatement, ctx).Trim().TrimEnd(';');
            // The column types come from a probe view of the SELECT with NULLs for the parameters.
            var probe = Regex.Replace(select, @"@([A-Za-z_][A-Za-z0-9_]*)", m =>
            {
                int k = ps.FindIndex(p => p.name == m.Groups[1].Value.ToLowerInvariant());
                return k >= 0 ? $"(NULL::{ps[k].type})" : m.Value;
            });
            var view = "standin_probe_" + _spid;
            RunAdmin($"CREATE TEMP VIEW {view} AS {probe}");
            var cols = Query($"SELECT quote_ident(attname), format_type(atttypid, atttypmod) FROM pg_attribute WHERE attrelid = '{view}'::regclass AND attnum > 0 ORDER BY attnum", new[] { "n", "t" });
            RunAdmin($"DROP VIEW {view}");
            var body = Regex.Replace(select, @"@([A-Za-z_][A-Za-z0-9_]*)", m =>
            {
                int k = ps.FindIndex(p => p.name == m.Groups[1].Value.ToLowerInvariant());
                return k >= 0 ? "$" + (k + 1) : m.Value;
            });
            var names = Translator.OutputNames(sel.SelectStatement.QueryExpression).Where(h => h != null && !string.IsNullOrEmpty(h.Name)).ToDictionary(h => h.Name.ToLowerInvariant(), h => h.Name);
            SaveNames(names);
            // SQL Server refuses CREATE FUNCTION for a name already in use (error 2714). Here an
            // existing PostgreSQL function of that name is dropped first, so the new definition
            // silently replaces it, for table and scalar functions alike.
            RunAdmin($"DROP FUNCTION IF EXISTS {name}");
            RunAdmin($"CREATE FUNCTION {name}({string.Join(", ", ps.Select(p => p.type))}) RETURNS TABLE({string.Join(", ", cols.Rows.Select(r => r[0] + " " + r[1]))}) LANGUAGE sql STABLE AS $standin$ {body} $standin$");
            return;
        }
        if (cf.ReturnType is not ScalarFunctionReturnType rt)
            throw new SqlError(8180, $"The stand-in does not run multi-statement table-valued functions ({cf.Name.BaseIdentifier.Value}).");
        var pl = new PlPgSql(ctx, ps.Select(p => p.name));
        var code = new StringBuilder();
        foreach (var st in cf.StatementList.Statements) pl.Statement(st, code, "  ");
        RunAdmin($"DROP FUNCTION IF EXISTS {name}");
        RunAdmin($"CREATE FUNCTION {name}({string.Join(", ", ps.Select(p => "p_" + p.name + " " + p.type))}) RETURNS {Translator.MapType(rt.DataType, false)} LANGUAGE plpgsql STABLE AS $standin$\n"
            + (pl.Declarations.Length > 0 ? "DECLARE\n" + pl.Declarations : "") + "BEGIN\n" + code + "END $standin$");
    }
}

/// <summary>T-SQL statements of a function body as PL/pgSQL; parameters are p_name, locals v_name.</summary>
sealed class PlPgSql
{
    readonly TranslateContext _ctx;
    readonly HashSet<string> _params;
    readonly HashSet<string> _locals = new();
    public readonly StringBuilder Declarations = new();

    public PlPgSql(TranslateContext ctx, IEnumerable<string> parameters) { _ctx = ctx; _params = new HashSet<string>(parameters); }

    string Vars(string sql) => Regex.Replace(sql, @"@([A-Za-z_][A-Za-z0-9_]*)", m =>
    {
        var n = m.Groups[1].Value.ToLowerInvariant();
        return _params.Contains(n) ? "p_" + n : _locals.Contains(n) ? "v_" + n : m.Value;
    });

    string Expr(TSqlFragment f) => Vars(Translator.TranslatePart(f, _ctx));

    public void Statement(TSqlStatement st, StringBuilder o, string ind)
    {
        switch (st)
        {
            case BeginEndBlockStatement b:
                foreach (var s in b.StatementList.Statements) Statement(s, o, ind);
                return;
            case DeclareVariableStatement d:
                foreach (var e in d.Declarations)
                {
                    var n = e.VariableName.Value.TrimStart('@').ToLowerInvariant();
                    _locals.Add(n);
                    Declarations.Append($"  v_{n} {Translator.MapType(e.DataType, false)};\n");
                    if (e.Value != null) o.Append($"{ind}v_{n} := {Expr(e.Value)};\n");
                }
                return;
            case SetVariableStatement sv:
                {
                    var n = "v_" + sv.Variable.Name.TrimStart('@').ToLowerInvariant();
                    if (_params.Contains(sv.Variable.Name.TrimStart('@').ToLowerInvariant())) n = "p_" + sv.Variable.Name.TrimStart('@').ToLowerInvariant();
                    var op = sv.AssignmentKind switch { AssignmentKind.AddEquals => n + " + ", AssignmentKind.SubtractEquals => n + " - ", _ => "" };
                    o.Append($"{ind}{n} := {op}({Expr(sv.Expression)});\n");
                    return;
                }
            case IfStatement i:
                o.Append($"{ind}IF {Expr(i.Predicate)} THEN\n");
                Statement(i.ThenStatement, o, ind + "  ");
                var els = i.ElseStatement;
                while (els is IfStatement ei)
                {
                    o.Append($"{ind}ELSIF {Expr(ei.Predicate)} THEN\n");
                    Statement(ei.ThenStatement, o, ind + "  ");
                    els = ei.ElseStatement;
                }
                if (els != null) { o.Append($"{ind}ELSE\n"); Statement(els, o, ind + "  "); }
                o.Append($"{ind}END IF;\n");
                return;
            case WhileStatement w:
                o.Append($"{ind}WHILE {Expr(w.Predicate)} LOOP\n");
                Statement(w.Statement, o, ind + "  ");
                o.Append($"{ind}END LOOP;\n");
                return;
            case BreakStatement: o.Append($"{ind}EXIT;\n"); return;
            case ContinueStatement: o.Append($"{ind}CONTINUE;\n"); return;
            case ReturnStatement r:
                o.Append(r.Expression == null ? $"{ind}RETURN NULL;\n" : $"{ind}RETURN {Expr(r.Expression)};\n");
                return;
            case SelectStatement s when s.QueryExpression is QuerySpecification qs && qs.SelectElements.Any(e => e is SelectSetVariable):
                {
                    var targets = qs.SelectElements.OfType<SelectSetVariable>().Select(v => Vars(v.Variable.Name.ToLowerInvariant().Replace("@", "@"))).ToList();
                    o.Append($"{ind}{Vars(Translator.Translate(s, _ctx, out _))} INTO {string.Join(", ", targets)};\n");
                    return;
                }
            case SetOnOffStatement: return;
            default:
                {
                    var sql = Vars(Translator.Translate(st, _ctx, out _));
                    if (st is SelectStatement) sql = "PERFORM" + sql.Substring(6);
                    o.Append($"{ind}{sql};\n");
                    return;
                }
        }
    }
}
