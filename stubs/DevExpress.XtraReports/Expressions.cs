// Stand-in for DevExpress XtraReports/XtraPrinting: the criteria-language evaluator used by expression bindings and calculated fields.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace DevExpress.XtraReports.UI
{
    internal class EvalContext
    {
        public object Row;
        public IList<object> Scope;
        public XtraReportBase Report;
        public object Field(string name) { return Report != null ? Report.FieldValue(Row, name) : DataRows.Value(Row, name); }
    }

    // Parses "[Field] * 2", "Iif([A] == 1, sumSum([B]), 0)", "Substring([P], 0, CharIndex('-', [P]))" ... into a closure tree.
    internal class Expr
    {
        static readonly Dictionary<string, Func<EvalContext, object>> cache = new Dictionary<string, Func<EvalContext, object>>();
        readonly string s; int p;
        Expr(string text) { s = text ?? ""; }

        public static object Eval(string text, EvalContext ctx)
        {
            if (string.IsNullOrWhiteSpace(text)) return null;
            Func<EvalContext, object> f;
            lock (cache) if (!cache.TryGetValue(text, out f)) { var e = new Expr(text); f = e.Or(); e.Ws(); if (e.p < e.s.Length) throw new FormatException("Unexpected '" + e.s.Substring(e.p) + "' in expression: " + text); cache[text] = f; }
            return f(ctx);
        }

        void Ws() { while (p < s.Length && char.IsWhiteSpace(s[p])) p++; }
        bool Take(string tok, bool word = false)
        {
            Ws();
            if (string.Compare(s, p, tok, 0, tok.Length, StringComparison.OrdinalIgnoreCase) != 0) return false;
            if (word && p + tok.Length < s.Length && (char.IsLetterOrDigit(s[p + tok.Length]) || s[p + tok.Length] == '_')) return false;
            p += tok.Length; return true;
        }

        Func<EvalContext, object> Or()
        {
            var l = And();
            while (Take("||") || Take("Or", true)) { var a = l; var b = And(); l = c => Truth(a(c)) || Truth(b(c)); }
            return l;
        }
        Func<EvalContext, object> And()
        {
            var l = Not();
            while (Take("&&") || Take("And", true)) { var a = l; var b = Not(); l = c => Truth(a(c)) && Truth(b(c)); }
            return l;
        }
        Func<EvalContext, object> Not()
        {
            if (Take("Not", true) || (Peek('!') && !PeekAt(1, '=') && Take("!"))) { var a = Not(); return c => !Truth(a(c)); }
            return Cmp();
        }
        bool Peek(char ch) { Ws(); return p < s.Length && s[p] == ch; }
        bool PeekAt(int off, char ch) { return p + off < s.Length && s[p + off] == ch; }
        Func<EvalContext, object> Cmp()
        {
            var l = Add();
            // Only these comparison operators are parsed. The criteria language's Is Null, In and
            // Between forms are not, so their text is left unconsumed and parsing ends in a
            // FormatException.
            foreach (var op in new[] { "==", "<>", "!=", "<=", ">=", "=", "<", ">" })
                if (Take(op)) { var a = l; var b = Add(); var o = op; return c => Compare(o, a(c), b(c)); }
            return l;
        }
        Func<EvalContext, object> Add()
        {
            var l = Mul();
            while (true)
            {
                if (Take("+")) { var a = l; var b = Mul(); l = c => Arith('+', a(c), b(c)); }
                else if (Take("-")) { var a = l; var b = Mul(); l = c => Arith('-', a(c), b(c)); }
                else return l;
            }
        }
        Func<EvalContext, object> Mul()
        {
            var l = Unary();
            while (true)
            {
                char op = Peek('*') ? '*' : Peek('/') ? '/' : Peek('%') ? '%' : '\0';
                if (op == '\0') return l;
                p++; var a = l; var b = Unary(); l = c => Arith(op, a(c), b(c));
            }
        }
        Func<EvalContext, object> Unary()
        {
            if (Take("-")) { var a = Unary(); return c => Arith('-', 0m, a(c)); }
            return Primary();
        }
        Func<EvalContext, object> Primary()
        {
            Ws();
            if (p >= s.Length) throw new FormatException("Incomplete expression: " + s);
            char ch = s[p];
            if (ch == '(') { p++; var e = Or(); if (!Take(")")) throw new FormatException("Missing ')' in " + s); return e; }
            if (ch == '\'')
            {
                var sb = new System.Text.StringBuilder(); p++;
                while (p < s.Length) { if (s[p] == '\'') { if (PeekAt(1, '\'')) { sb.Append('\''); p += 2; continue; } p++; break; } sb.Append(s[p++]); }
                var v = sb.ToString(); return c => v;
            }
            if (ch == '#') { int e = s.IndexOf('#', p + 1); var d = DateTime.Parse(s.Substring(p + 1, e - p - 1), CultureInfo.InvariantCulture); p = e + 1; return c => d; }
            if (char.IsDigit(ch) || ch == '.')
            {
                int st = p; while (p < s.Length && (char.IsDigit(s[p]) || s[p] == '.')) p++;
                var d = decimal.Parse(s.Substring(st, p - st), CultureInfo.InvariantCulture);
                while (p < s.Length && char.IsLetter(s[p])) p++;
                return c => d;
            }
            if (ch == '[' || ch == '?')
            {
                var name = ch == '?' ? "Parameters." + Ident() : Bracket();
                while (Peek('.') && PeekAt(1, '[')) { p++; name += "." + Bracket(); }
                return c => c.Field(name);
            }
            var id = Ident();
            if (id.Length == 0) throw new FormatException("Unexpected '" + s.Substring(p) + "' in " + s);
            if (id.Equals("True", StringComparison.OrdinalIgnoreCase)) return c => true;
            if (id.Equals("False", StringComparison.OrdinalIgnoreCase)) return c => false;
            if (id.Equals("Null", StringComparison.OrdinalIgnoreCase)) return c => null;
            var args = new List<Func<EvalContext, object>>();
            if (Take("("))
            {
                if (!Take(")")) { do args.Add(Or()); while (Take(",")); if (!Take(")")) throw new FormatException("Missing ')' in " + s); }
            }
            return Function(id, args);
        }
        string Bracket() { int e = s.IndexOf(']', p); var n = s.Substring(p + 1, e - p - 1); p = e + 1; return n; }
        string Ident() { Ws(); int st = p; while (p < s.Length && (char.IsLetterOrDigit(s[p]) || s[p] == '_')) p++; return s.Substring(st, p - st); }

        static Func<EvalContext, object> Function(string name, List<Func<EvalContext, object>> a)
        {
            string n = name.ToLowerInvariant();
            if (n.StartsWith("sum") && n.Length > 3 && a.Count <= 1) n = n.Substring(3);
            Func<EvalContext, object> A(int i) => i < a.Count ? a[i] : (c => null);
            switch (n)
            {
                case "iif": return c => { for (int i = 0; i + 1 < a.Count; i += 2) if (Truth(a[i](c))) return a[i + 1](c); return a.Count % 2 == 1 ? a[a.Count - 1](c) : null; };
                case "now": return c => DateTime.Now;
                case "today": return c => DateTime.Today;
                case "isnull": return c => { var v = A(0)(c); if (a.Count > 1) return IsNull(v) ? A(1)(c) : v; return IsNull(v); };
                case "isnullorempty": return c => { var v = A(0)(c); return IsNull(v) || Convert.ToString(v) == ""; };
                case "len": return c => Str(A(0)(c)).Length;
                case "trim": return c => Str(A(0)(c)).Trim();
                case "upper": return c => Str(A(0)(c)).ToUpper();
                case "lower": return c => Str(A(0)(c)).ToLower();
                case "tostr": return c => Str(A(0)(c));
                case "concat": return c => string.Concat(a.Select(f => Str(f(c))));
                case "charindex": return c => Str(A(1)(c)).IndexOf(Str(A(0)(c)), a.Count > 2 ? Convert.ToInt32(A(2)(c)) : 0, StringComparison.Ordinal);
                case "substring":
                    return c =>
                    {
                        var v = Str(A(0)(c)); int st = Math.Max(0, Math.Min(v.Length, Convert.ToInt32(A(1)(c))));
                        int len = a.Count > 2 ? Convert.ToInt32(A(2)(c)) : v.Length - st;
                        return v.Substring(st, Math.Max(0, Math.Min(len, v.Length - st)));
                    };
                case "round": return c => { var v = A(0)(c); return IsNull(v) ? null : (object)Math.Round(Convert.ToDecimal(v), a.Count > 1 ? Convert.ToInt32(A(1)(c)) : 0); };
                case "abs": return c => { var v = A(0)(c); return IsNull(v) ? null : (object)Math.Abs(Convert.ToDecimal(v)); };
                case "count": case "dcount": case "avg": case "max": case "min": case "recordnumber":
                    if (n == "count" && a.Count == 0) return c => (c.Scope ?? new object[0]).Count;
                    goto case "sum";
                case "sum":
                    return c => Aggregate(n, (c.Scope ?? new List<object> { c.Row }).Select(r => A(0)(new EvalContext { Row = r, Scope = c.Scope, Report = c.Report })), c);
            }
            // Names outside this switch are rejected when the expression is first parsed.
            // DevExpress knows many more, such as StartsWith, Contains and the date functions,
            // which throw NotSupportedException here.
            throw new NotSupportedException("Function '" + name + "' is not supported by the report expression evaluator");
        }

        internal static object Aggregate(string func, IEnumerable<object> values, EvalContext c)
        {
            var list = values.Where(v => !IsNull(v)).ToList();
            switch (func)
            {
                case "count": return list.Count;
                case "dcount": return list.Distinct().Count();
                case "recordnumber": return c.Scope == null ? 1 : c.Scope.IndexOf(c.Row) + 1;
                case "max": return list.Count == 0 ? null : list.Max(v => v as IComparable);
                case "min": return list.Count == 0 ? null : list.Min(v => v as IComparable);
            }
            decimal sum = 0m; foreach (var v in list) sum += Num(v);
            if (func == "avg") return list.Count == 0 ? (object)null : sum / list.Count;
            return sum;
        }

        internal static bool IsNull(object v) { return v == null || v is DBNull; }
        static string Str(object v) { return IsNull(v) ? "" : Convert.ToString(v, CultureInfo.CurrentCulture); }
        static bool Truth(object v) { return !IsNull(v) && (v is bool b ? b : Convert.ToBoolean(v)); }
        static bool IsNum(object v) { return v is decimal || v is double || v is float || v is int || v is long || v is short || v is byte || v is uint || v is ulong || v is ushort || v is sbyte; }
        static decimal Num(object v) { return v is bool b ? (b ? 1m : 0m) : Convert.ToDecimal(v, CultureInfo.CurrentCulture); }

        static object Arith(char op, object a, object b)
        {
            if (op == '+' && (a is string || b is string)) return Str(a) + Str(b);
            if (IsNull(a) || IsNull(b)) return null;
            if (a is DateTime da && op == '-' && b is DateTime db) return da - db;
            decimal x = Num(a), y = Num(b);
            switch (op)
            {
                case '+': return x + y;
                case '-': return x - y;
                case '*': return x * y;
                case '/': return y == 0 ? (object)null : x / y;
                default: return y == 0 ? (object)null : x % y;
            }
        }

        static object Compare(string op, object a, object b)
        {
            int r;
            if (IsNull(a) || IsNull(b)) r = IsNull(a) && IsNull(b) ? 0 : (IsNull(a) ? -1 : 1);
            else if ((IsNum(a) || a is bool) && (IsNum(b) || b is bool)) r = Num(a).CompareTo(Num(b));
            else if (IsNum(a) || IsNum(b)) { decimal x, y; r = decimal.TryParse(Str(a), out x) && decimal.TryParse(Str(b), out y) ? x.CompareTo(y) : string.Compare(Str(a), Str(b), StringComparison.CurrentCulture); }
            else if (a is IComparable ca && a.GetType() == b.GetType()) r = ca.CompareTo(b);
            else r = string.Compare(Str(a), Str(b), StringComparison.CurrentCulture);
            switch (op)
            {
                case "==": case "=": return r == 0;
                case "<>": case "!=": return r != 0;
                case "<": return r < 0;
                case ">": return r > 0;
                case "<=": return r <= 0;
                default: return r >= 0;
            }
        }
    }
}
