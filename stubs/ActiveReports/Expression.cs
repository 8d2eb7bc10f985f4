// Stand-in for the ActiveReports layout scripting: a small evaluator for the binding expressions and
// script calls a .rpx layout of this stand-in holds. An expression is a literal ('text', 12.5, True,
// False, Nothing, [ 'a', 'b' ] for a list of strings) or a name followed by .Member and (arguments).
// A name is a named item (AddNamedItem), "rpt" (the report itself) or a field of the current data row.
// A script line may start with "If expression Then": the rest runs when the value is true or nonzero.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;

namespace GrapeCity.ActiveReports
{
    /// <summary>
    /// ActiveReports section reports compile their scripts as C# or VB.NET, but this stub only
    /// evaluates literals, member chains and calls, and single-line If ... Then statements, so
    /// other script code in a layout fails with FormatException or MissingMemberException.
    /// </summary>
    internal sealed class LayoutExpression
    {
        private readonly string _s;
        private int _p;
        private readonly SectionReport _report;
        private readonly object _row;

        private LayoutExpression(string text, SectionReport report, object row)
        {
            _s = text ?? ""; _report = report; _row = row;
        }

        /// <summary>Evaluates one expression against the report's named items and the row.</summary>
        public static object Evaluate(string text, SectionReport report, object row)
        {
            var e = new LayoutExpression(text, report, row);
            var v = e.ParseExpr();
            e.SkipWs();
            if (e._p < e._s.Length) throw new FormatException("Unexpected text in expression: " + text.Substring(e._p));
            return v;
        }

        /// <summary>Runs a script: expressions separated by new lines or ';'.</summary>
        public static void RunScript(string script, SectionReport report, object row)
        {
            if (string.IsNullOrWhiteSpace(script)) return;
            var e = new LayoutExpression(script, report, row);
            while (true)
            {
                e.SkipWs(true);
                if (e._p >= e._s.Length) break;
                e.ParseStatement(true);
                e.SkipWs();
                if (e._p < e._s.Length && (e._s[e._p] == ';' || e._s[e._p] == '\n' || e._s[e._p] == '\r')) e._p++;
                else if (e._p < e._s.Length) throw new FormatException("Unexpected text in script: " + e._s.Substring(e._p));
            }
        }

        /// <summary>A call, or "If expression Then statement" (the statement runs when the value is true or nonzero).</summary>
        private void ParseStatement(bool run)
        {
            SkipWs();
            if (PeekWord("If"))
            {
                _p += 2;
                bool cond = run && Truth(ParseExprOrSkip(run));
                SkipWs();
                if (!PeekWord("Then")) throw new FormatException("Then expected in script");
                _p += 4;
                ParseStatement(cond);
                return;
            }
            ParseExprOrSkip(run);
        }

        private object ParseExprOrSkip(bool run)
        {
            if (run) return ParseExpr();
            // A statement that does not run is read for its extent only.
            int depth = 0;
            bool inString = false;
            while (_p < _s.Length)
            {
                char c = _s[_p];
                if (inString) { if (c == '\'') inString = false; _p++; continue; }
                if (c == '\'') inString = true;
                else if (c == '(' || c == '[') depth++;
                else if (c == ')' || c == ']') depth--;
                else if (depth == 0 && (c == ';' || c == '\n' || c == '\r')) break;
                else if (depth == 0 && PeekWord("Then")) break;
                _p++;
            }
            return null;
        }

        private bool PeekWord(string word)
        {
            if (_p + word.Length > _s.Length || string.Compare(_s, _p, word, 0, word.Length, StringComparison.OrdinalIgnoreCase) != 0) return false;
            if (_p > 0 && (char.IsLetterOrDigit(_s[_p - 1]) || _s[_p - 1] == '_' || _s[_p - 1] == '.')) return false;
            int end = _p + word.Length;
            return end == _s.Length || !(char.IsLetterOrDigit(_s[end]) || _s[end] == '_');
        }

        private static bool Truth(object v)
        {
            if (v == null || v is DBNull) return false;
            if (v is bool) return (bool)v;
            if (v is string) { bool b; return bool.TryParse((string)v, out b) && b; }
            return Convert.ToDouble(v, CultureInfo.InvariantCulture) != 0;
        }

        /// <summary>Reads a field (property, DataRow column or dictionary key) of a data row.</summary>
        public static bool TryGetField(object row, string name, out object value)
        {
            value = null;
            if (row == null || string.IsNullOrEmpty(name)) return false;
            var dr = row as DataRow;
            if (dr != null)
            {
                if (!dr.Table.Columns.Contains(name)) return false;
                value = dr[name]; return true;
            }
            var dict = row as IDictionary;
            if (dict != null)
            {
                if (!dict.Contains(name)) return false;
                value = dict[name]; return true;
            }
            var prop = row.GetType().GetProperty(name, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
            if (prop == null || prop.GetIndexParameters().Length > 0) return false;
            value = prop.GetValue(row, null); return true;
        }

        private void SkipWs(bool newLines = false)
        {
            while (_p < _s.Length && (_s[_p] == ' ' || _s[_p] == '\t' || (newLines && (_s[_p] == '\r' || _s[_p] == '\n' || _s[_p] == ';')))) _p++;
        }

        private object ParseExpr()
        {
            SkipWs();
            if (_p >= _s.Length) throw new FormatException("Expression expected");
            char c = _s[_p];
            if (c == '\'') return ParseString();
            if (char.IsDigit(c) || (c == '-' && _p + 1 < _s.Length && char.IsDigit(_s[_p + 1]))) return ParseNumber();
            if (c == '[') return ParseList();
            string name = ParseIdent();
            object target;
            string lower = name.ToLowerInvariant();
            if (lower == "true") return true;
            if (lower == "false") return false;
            if (lower == "nothing" || lower == "null") return null;
            if (lower == "rpt" || lower == "me") target = _report;
            else
            {
                object item;
                if (_report.TryGetNamedItem(name, out item)) target = item;
                else if (TryGetField(_row, name, out item)) target = item;
                else throw new MissingMemberException("Unknown name in layout expression: " + name);
            }
            while (true)
            {
                SkipWs();
                if (_p < _s.Length && _s[_p] == '.')
                {
                    _p++;
                    string member = ParseIdent();
                    SkipWs();
                    if (_p < _s.Length && _s[_p] == '(') target = Invoke(target, member, ParseArgs());
                    else target = GetMember(target, member);
                }
                else break;
            }
            return target;
        }

        private List<object> ParseArgs()
        {
            var args = new List<object>();
            _p++; // (
            SkipWs();
            if (_p < _s.Length && _s[_p] == ')') { _p++; return args; }
            while (true)
            {
                args.Add(ParseExpr());
                SkipWs();
                if (_p >= _s.Length) throw new FormatException("')' expected");
                if (_s[_p] == ',') { _p++; continue; }
                if (_s[_p] == ')') { _p++; return args; }
                throw new FormatException("',' or ')' expected");
            }
        }

        private object ParseList()
        {
            _p++; // [
            var items = new List<string>();
            SkipWs();
            if (_p < _s.Length && _s[_p] == ']') { _p++; return items.ToArray(); }
            while (true)
            {
                items.Add(Convert.ToString(ParseExpr(), CultureInfo.InvariantCulture));
                SkipWs();
                if (_p >= _s.Length) throw new FormatException("']' expected");
                if (_s[_p] == ',') { _p++; continue; }
                if (_s[_p] == ']') { _p++; return items.ToArray(); }
                throw new FormatException("',' or ']' expected");
            }
        }

        private string ParseString()
        {
            var sb = new StringBuilder();
            _p++;
            while (_p < _s.Length)
            {
                if (_s[_p] == '\'')
                {
                    if (_p + 1 < _s.Length && _s[_p + 1] == '\'') { sb.Append('\''); _p += 2; continue; }
                    _p++; return sb.ToString();
                }
                sb.Append(_s[_p++]);
            }
            throw new FormatException("Unclosed string in expression");
        }

        private object ParseNumber()
        {
            int start = _p;
            _p++;
            while (_p < _s.Length && (char.IsDigit(_s[_p]) || _s[_p] == '.')) _p++;
            string t = _s.Substring(start, _p - start);
            if (t.Contains(".")) return double.Parse(t, CultureInfo.InvariantCulture);
            return int.Parse(t, CultureInfo.InvariantCulture);
        }

        private string ParseIdent()
        {
            SkipWs();
            int start = _p;
            while (_p < _s.Length && (char.IsLetterOrDigit(_s[_p]) || _s[_p] == '_')) _p++;
            if (start == _p) throw new FormatException("Name expected at: " + _s.Substring(start));
            return _s.Substring(start, _p - start);
        }

        private static object GetMember(object target, string member)
        {
            if (target == null) throw new NullReferenceException("Member " + member + " of Nothing");
            object v;
            if (TryGetField(target, member, out v)) return v;
            var f = target.GetType().GetField(member, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
            if (f != null) return f.GetValue(target);
            throw new MissingMemberException(target.GetType().Name, member);
        }

        private static object Invoke(object target, string member, List<object> args)
        {
            if (target == null) throw new NullReferenceException("Call " + member + " on Nothing");
            var methods = target.GetType().GetMethods(BindingFlags.Public | BindingFlags.Instance)
                .Where(m => string.Equals(m.Name, member, StringComparison.OrdinalIgnoreCase) && m.GetParameters().Length == args.Count);
            foreach (var m in methods)
            {
                object[] converted;
                if (!TryConvertArgs(m.GetParameters(), args, out converted)) continue;
                try { return m.Invoke(target, converted); }
                catch (TargetInvocationException ex) { System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw(); throw; }
            }
            throw new MissingMethodException(target.GetType().Name, member);
        }

        private static bool TryConvertArgs(ParameterInfo[] ps, List<object> args, out object[] result)
        {
            result = new object[args.Count];
            for (int i = 0; i < ps.Length; i++)
            {
                var t = ps[i].ParameterType;
                var a = args[i];
                if (a == null || a is DBNull) { result[i] = t.IsValueType ? Activator.CreateInstance(t) : null; continue; }
                if (t.IsInstanceOfType(a)) { result[i] = a; continue; }
                try
                {
                    var u = Nullable.GetUnderlyingType(t) ?? t;
                    if (u.IsEnum) result[i] = Enum.ToObject(u, Convert.ChangeType(a, Enum.GetUnderlyingType(u), CultureInfo.InvariantCulture));
                    else if (a is IConvertible && typeof(IConvertible).IsAssignableFrom(u)) result[i] = Convert.ChangeType(a, u, CultureInfo.InvariantCulture);
                    else return false;
                }
                catch (Exception) { return false; }
            }
            return true;
        }
    }
}
