// Part of the stand-in for Microsoft SQL Server: reading T-SQL - tokens, parenthesis groups and the
// split of a batch into statements (with IF/ELSE and BEGIN...END), since T-SQL needs no
// semicolons between statements.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    internal enum K { Word, Quoted, Str, Num, Var, Op, Bin, Paren, Raw }

    internal sealed class Tok
    {
        public K Kind;
        public string Text;
        public List<Tok> Kids;      // K.Paren: what is between the parentheses
        public bool Stringy;        // K.Raw: an expression of a string type
        public bool FromParam;      // a literal that came from a parameter or variable

        public Tok(K kind, string text) { Kind = kind; Text = text; }
        public string Up { get { return Kind == K.Word ? Text.ToUpperInvariant() : null; } }
        public bool Is(string word) { return Kind == K.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase); }
        public bool IsOp(string op) { return Kind == K.Op && Text == op; }
        public bool IsName { get { return Kind == K.Word || Kind == K.Quoted; } }
        public override string ToString() { return Kind == K.Paren ? "(" + string.Join(" ", Kids) + ")" : Text; }
    }

    internal sealed class Stmt
    {
        public List<Tok> Toks;            // a simple statement
        public List<Tok> Cond;            // IF condition
        public Stmt Then, Else;
        public List<Stmt> Block;          // BEGIN ... END
    }

    internal static class Tsql
    {
        public static List<Tok> Tokenize(string s)
        {
            var r = new List<Tok>();
            int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && s[i + 1] == '*')
                {
                    int depth = 0;
                    do
                    {
                        if (s[i] == '/' && i + 1 < n && s[i + 1] == '*') { depth++; i += 2; }
                        else if (s[i] == '*' && i + 1 < n && s[i + 1] == '/') { depth--; i += 2; }
                        else i++;
                    } while (depth > 0 && i < n);
                    // An unclosed block comment runs silently to the end of the text in this stub,
                    // unlike SQL Server, which stops the batch with error 113, missing end comment
                    // mark.
                    continue;
                }
                // The N before a quote is skipped and not kept on the token, so the token alone
                // cannot tell N'abc' from 'abc', unlike SQL Server, where the first is nvarchar
                // and the second varchar.
                if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
                {
                    if (c != '\'') i++;
                    r.Add(new Tok(K.Str, Delimited(s, ref i, '\'')));
                    continue;
                }
                if (c == '[') { r.Add(new Tok(K.Quoted, Delimited(s, ref i, ']'))); continue; }
                // A double-quoted run always becomes an identifier here, unlike SQL Server, where
                // SET QUOTED_IDENTIFIER OFF makes "abc" a string literal.
                if (c == '"') { r.Add(new Tok(K.Quoted, Delimited(s, ref i, '"'))); continue; }
                if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X'))
                {
                    int st = i += 2;
                    while (i < n && Uri.IsHexDigit(s[i])) i++;
                    r.Add(new Tok(K.Bin, s.Substring(st, i - st)));
                    continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    int st = i;
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+'))
                    { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                    r.Add(new Tok(K.Num, s.Substring(st, i - st)));
                    continue;
                }
                if (c == '@' || char.IsLetter(c) || c == '_' || c == '#')
                {
                    int st = i;
                    while (i < n && (s[i] == '@' && i - st < 2 || char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '#' || s[i] == '$')) i++;
                    r.Add(new Tok(c == '@' ? K.Var : K.Word, s.Substring(st, i - st)));
                    continue;
                }
                string two = i + 1 < n ? s.Substring(i, 2) : "";
                if (new[] { "<=", ">=", "<>", "!=", "!<", "!>", "+=", "-=", "*=", "/=", "||" }.Contains(two)) { r.Add(new Tok(K.Op, two)); i += 2; continue; }
                r.Add(new Tok(K.Op, c.ToString()));
                i++;
            }
            return r;
        }

        private static string Delimited(string s, ref int i, char close)
        {
            var sb = new StringBuilder();
            i++;
            while (i < s.Length)
            {
                if (s[i] == close)
                {
                    if (i + 1 < s.Length && s[i + 1] == close) { sb.Append(close); i += 2; continue; }
                    i++;
                    return sb.ToString();
                }
                sb.Append(s[i++]);
            }
            throw new SqlError(105, "Unclosed quotation mark after the character string '" + sb + "'.");
        }

        /// <summary>Groups tokens by parentheses: "(" ... ")" becomes one K.Paren token.</summary>
        public static List<Tok> Group(List<Tok> flat)
        {
            var stack = new Stack<List<Tok>>();
            var cur = new List<Tok>();
            foreach (var t in flat)
            {
                if (t.IsOp("(")) { stack.Push(cur); cur = new List<Tok>(); }
                else if (t.IsOp(")"))
                {
                    if (stack.Count == 0) throw new SqlError(102, "Incorrect syntax near ')'.");
                    var p = new Tok(K.Paren, "()") { Kids = cur };
                    cur = stack.Pop();
                    cur.Add(p);
                }
                else cur.Add(t);
            }
            if (stack.Count > 0) throw new SqlError(102, "Incorrect syntax near '('.");
            return cur;
        }

        public static List<Stmt> Parse(string sql) { return Parse(Group(Tokenize(sql))); }

        public static List<Stmt> Parse(List<Tok> t)
        {
            var r = new List<Stmt>();
            int i = 0;
            while (i < t.Count) { var s = ParseOne(t, ref i); if (s != null) r.Add(s); }
            return r;
        }

        private static Stmt ParseOne(List<Tok> t, ref int i)
        {
            while (i < t.Count && t[i].IsOp(";")) i++;
            if (i >= t.Count) return null;
            Tok first = t[i];
            if (first.Is("IF"))
            {
                var s = new Stmt { Cond = Collect(t, ref i, true) };
                s.Cond.RemoveAt(0);
                s.Then = ParseOne(t, ref i) ?? throw new SqlError(102, "Incorrect syntax near '" + first.Text + "'.");
                while (i < t.Count && t[i].IsOp(";")) i++;
                if (i < t.Count && t[i].Is("ELSE")) { i++; s.Else = ParseOne(t, ref i); }
                return s;
            }
            if (first.Is("BEGIN") && !(i + 1 < t.Count && (t[i + 1].Is("TRAN") || t[i + 1].Is("TRANSACTION") || t[i + 1].Is("DISTRIBUTED"))))
            {
                // SQL Server runs BEGIN TRY ... END TRY BEGIN CATCH ... END CATCH blocks; this
                // stub raises error 156 for them instead of parsing them.
                if (i + 1 < t.Count && (t[i + 1].Is("TRY") || t[i + 1].Is("CATCH")))
                    throw new SqlError(156, "BEGIN TRY/CATCH is not supported by the SQL Server stand-in.");
                i++;
                var s = new Stmt { Block = new List<Stmt>() };
                while (true)
                {
                    while (i < t.Count && t[i].IsOp(";")) i++;
                    if (i >= t.Count) throw new SqlError(102, "Incorrect syntax: BEGIN without END.");
                    if (t[i].Is("END")) { i++; return s; }
                    s.Block.Add(ParseOne(t, ref i));
                }
            }
            if (first.Is("ELSE") || first.Is("END")) throw new SqlError(156, "Incorrect syntax near the keyword '" + first.Text.ToUpperInvariant() + "'.");
            return new Stmt { Toks = Collect(t, ref i, false) };
        }

        private static readonly HashSet<string> Starts = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT","INSERT","UPDATE","DELETE","DECLARE","SET","IF","ELSE","BEGIN","END","CREATE","ALTER","DROP","EXEC","EXECUTE",
            "PRINT","RETURN","USE","TRUNCATE","COMMIT","ROLLBACK","RAISERROR","THROW","BACKUP","RESTORE","DBCC","WHILE","MERGE",
            "GRANT","DENY","REVOKE","SAVE","GOTO","BREAK","CONTINUE","WAITFOR"
        };

        /// <summary>Tokens of one simple statement (or of an IF condition), up to where the next one starts.</summary>
        private static List<Tok> Collect(List<Tok> t, ref int i, bool condition)
        {
            var cur = new List<Tok> { t[i++] };
            string first = condition ? "IF" : cur[0].Up;
            int caseDepth = 0;
            bool seenSet = false, seenValues = false, seenSelect = false;
            for (; i < t.Count; i++)
            {
                Tok k = t[i];
                if (k.IsOp(";")) { i++; break; }
                if (k.Kind == K.Word)
                {
                    string up = k.Up, prev = cur[cur.Count - 1].Up;
                    bool boundary = false;
                    if (up == "CASE") caseDepth++;
                    else if (up == "END") { if (caseDepth > 0) caseDepth--; else boundary = true; }
                    else if (Starts.Contains(up))
                    {
                        switch (up)
                        {
                            case "ELSE": boundary = caseDepth == 0; break;
                            case "SELECT":
                                boundary = !(prev == "UNION" || prev == "ALL" || prev == "EXCEPT" || prev == "INTERSECT" || prev == "AS"
                                    || (first == "INSERT" && !seenValues && !seenSelect) || (first == "WITH" && !seenSelect));
                                seenSelect = true;
                                break;
                            case "SET":
                                boundary = !((first == "UPDATE" && !seenSet) || first == "ALTER" || prev == "DELETE" || prev == "UPDATE");
                                seenSet = true;
                                break;
                            case "INSERT": case "UPDATE": case "DELETE":
                                boundary = first == "SET" || !(prev == "ON" || prev == "FOR" || cur[cur.Count - 1].IsOp(","));   // SET NOCOUNT ON INSERT ... is two
                                break;
                            case "ROLLBACK": boundary = prev != "WITH"; break;
                            case "ALTER": case "DROP": boundary = first != "ALTER"; break;
                            case "IF": boundary = !(prev == "TABLE" || prev == "VIEW" || prev == "INDEX" || prev == "SCHEMA" || prev == "DATABASE" || prev == "PROCEDURE" || prev == "FUNCTION"); break;
                            default: boundary = true; break;
                        }
                    }
                    if (up == "VALUES") seenValues = true;
                    if (boundary) break;
                }
                cur.Add(k);
            }
            return cur;
        }

        /// <summary>Tokens back into T-SQL text.</summary>
        public static string Text(IEnumerable<Tok> t)
        {
            // Every string literal comes back as N'...' whatever it was in the source, so text
            // written here always carries nvarchar literals where SQL Server would keep varchar
            // ones unprefixed.
            return string.Join(" ", t.Select(k => k.Kind == K.Paren ? "(" + Text(k.Kids) + ")" : k.Kind == K.Str ? "N'" + k.Text.Replace("'", "''") + "'"
                : k.Kind == K.Quoted ? "[" + k.Text.Replace("]", "]]") + "]" : k.Kind == K.Bin ? "0x" + k.Text : k.Text));
        }

        /// <summary>Splits a token list at top-level commas.</summary>
        public static List<List<Tok>> SplitCommas(List<Tok> t)
        {
            var r = new List<List<Tok>> { new List<Tok>() };
            foreach (var k in t)
            {
                if (k.IsOp(",")) r.Add(new List<Tok>());
                else r[r.Count - 1].Add(k);
            }
            if (r.Count == 1 && r[0].Count == 0) r.Clear();
            return r;
        }
    }
}
