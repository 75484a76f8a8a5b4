// Stand-in for SQL Server LocalDB, which can't run here (no LocalDB on Linux; Mono's SqlClient refuses it).
// T-SQL tokens, the rewrite to SQLite of what SQLite lacks (ISNULL, TRUNCATE TABLE, N'' literals, table-valued
// parameters, [names]) and a small binder that gives each SELECT column the type SQL Server would.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    public enum Tk { Word, Quoted, Str, Num, Var, Op, Space }

    public sealed class Token
    {
        public Tk Kind;
        public string Text;     // source text; for Str/Quoted the unescaped value
        public bool N;          // N'...' literal
        public string Out;      // replacement text in the SQLite statement (null = unchanged)
        public override string ToString() => Text;
        public bool Is(string word) => (Kind == Tk.Word || Kind == Tk.Op) && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
    }

    public static class Lexer
    {
        public static List<Token> Tokens(string sql)
        {
            var list = new List<Token>();
            int i = 0;
            while (i < sql.Length)
            {
                char c = sql[i];
                int s = i;
                if (char.IsWhiteSpace(c)) { while (i < sql.Length && char.IsWhiteSpace(sql[i])) i++; list.Add(new Token { Kind = Tk.Space, Text = sql.Substring(s, i - s) }); }
                else if (c == '-' && i + 1 < sql.Length && sql[i + 1] == '-') { while (i < sql.Length && sql[i] != '\n') i++; list.Add(new Token { Kind = Tk.Space, Text = " " }); }
                else if (c == '/' && i + 1 < sql.Length && sql[i + 1] == '*') { int e = sql.IndexOf("*/", i + 2, StringComparison.Ordinal); i = e < 0 ? sql.Length : e + 2; list.Add(new Token { Kind = Tk.Space, Text = " " }); }
                else if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < sql.Length && sql[i + 1] == '\''))
                {
                    bool n = c != '\'';
                    i += n ? 2 : 1;
                    var sb = new StringBuilder();
                    while (i < sql.Length)
                    {
                        // An unclosed literal runs on silently to the end of the text and still
                        // yields a Str token, where SQL Server reports an unclosed quotation mark
                        // and rejects the batch.
                        if (sql[i] == '\'') { if (i + 1 < sql.Length && sql[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                        sb.Append(sql[i++]);
                    }
                    list.Add(new Token { Kind = Tk.Str, Text = sb.ToString(), N = n });
                }
                else if (c == '[' || c == '"')
                {
                    char close = c == '[' ? ']' : '"';
                    i++;
                    var sb = new StringBuilder();
                    while (i < sql.Length)
                    {
                        if (sql[i] == close) { if (i + 1 < sql.Length && sql[i + 1] == close) { sb.Append(close); i += 2; continue; } i++; break; }
                        sb.Append(sql[i++]);
                    }
                    list.Add(new Token { Kind = Tk.Quoted, Text = sb.ToString() });
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < sql.Length && char.IsDigit(sql[i + 1])))
                {
                    while (i < sql.Length && (char.IsDigit(sql[i]) || sql[i] == '.')) i++;
                    // Only digits and dots are taken, so an exponent as in 1e5 or a binary
                    // constant as in 0x1F splits into a number token and a word token, unlike SQL
                    // Server, which reads each as one float or binary constant.
                    list.Add(new Token { Kind = Tk.Num, Text = sql.Substring(s, i - s) });
                }
                else if (c == '@')
                {
                    i++;
                    if (i < sql.Length && sql[i] == '@') i++;
                    while (i < sql.Length && IsIdent(sql[i])) i++;
                    list.Add(new Token { Kind = Tk.Var, Text = sql.Substring(s, i - s) });
                }
                else if (IsIdent(c))
                {
                    while (i < sql.Length && IsIdent(sql[i])) i++;
                    list.Add(new Token { Kind = Tk.Word, Text = sql.Substring(s, i - s) });
                }
                else
                {
                    string two = i + 1 < sql.Length ? sql.Substring(i, 2) : "";
                    if (two == "<>" || two == "!=" || two == ">=" || two == "<=") i += 2; else i++;
                    list.Add(new Token { Kind = Tk.Op, Text = sql.Substring(s, i - s) });
                }
            }
            return list;
        }

        static bool IsIdent(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$' || c > 0x7F;
    }

    /// <summary>One SELECT (or DELETE) and the row sources its names refer to.</summary>
    public sealed class Scope
    {
        public Scope Parent;
        public int Start, End;                // token indices (non-space list)
        public readonly List<Source> Sources = new List<Source>();
        public readonly List<(int From, int To, string Name, string StarOf, bool Star)> Items = new List<(int, int, string, string, bool)>();
        public List<(string Name, ColType Type)> Output;
    }

    public sealed class Source
    {
        public string Alias, Table, TvpType;
        public Scope Sub;
    }

    /// <summary>Types SELECT columns the way SQL Server does and rewrites T-SQL for SQLite.</summary>
    public sealed class Binder
    {
        static readonly HashSet<string> Keywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT","FROM","WHERE","ORDER","GROUP","HAVING","UNION","LEFT","RIGHT","FULL","INNER","OUTER","CROSS","JOIN","ON","AS","AND","OR",
            "NOT","NULL","IS","IN","BY","ASC","DESC","CASE","WHEN","THEN","ELSE","END","DISTINCT","TOP","OVER","PARTITION","EXISTS","LIKE","BETWEEN","SET","INTO","VALUES"
        };

        readonly List<Token> _t;               // tokens without spaces
        readonly Func<string, List<(string Name, ColType Type)>> _table;
        readonly Func<string, List<(string Name, ColType Type)>> _tvp;   // by parameter name
        readonly List<Scope> _scopes = new List<Scope>();
        readonly Dictionary<int, Scope> _byStart = new Dictionary<int, Scope>();
        public Scope Top;

        public Binder(List<Token> nonSpace, Func<string, List<(string, ColType)>> table, Func<string, List<(string, ColType)>> tvp)
        {
            _t = nonSpace; _table = table; _tvp = tvp;
            if (_t.Count == 0) return;
            // Only statements opening with SELECT, DELETE or UPDATE get a top scope; an INSERT or
            // a statement opening with WITH leaves Top null, so the outer columns of those get no
            // type, though the loop below still binds each parenthesised subquery.
            if (_t[0].Is("SELECT")) { int i = 0; Top = ParseSelect(ref i, null); }
            else if (_t[0].Is("DELETE") || _t[0].Is("UPDATE"))
            {
                Top = new Scope { Start = 0, End = _t.Count };
                int k = _t[0].Is("DELETE") && _t.Count > 1 && _t[1].Is("FROM") ? 2 : 1;
                if (k < _t.Count) Top.Sources.Add(new Source { Table = Last(ref k) });
                _scopes.Add(Top);
            }
            for (int i = 0; i + 1 < _t.Count; i++)
                if (_t[i].Is("(") && _t[i + 1].Is("SELECT") && !_byStart.ContainsKey(i + 1))
                {
                    int j = i + 1;
                    ParseSelect(ref j, Innermost(i));
                }
        }

        Scope Innermost(int index)
        {
            Scope best = null;
            foreach (Scope s in _scopes)
                if (s.Start <= index && index < s.End && (best == null || s.Start >= best.Start)) best = s;
            return best;
        }

        string Last(ref int k)
        {
            string name = _t[k].Text; k++;
            while (k + 1 < _t.Count && _t[k].Is(".") && (_t[k + 1].Kind == Tk.Word || _t[k + 1].Kind == Tk.Quoted)) { name = _t[k + 1].Text; k += 2; }
            return name;
        }

        int Close(int open)
        {
            int depth = 0;
            for (int i = open; i < _t.Count; i++)
            {
                if (_t[i].Is("(")) depth++;
                else if (_t[i].Is(")") && --depth == 0) return i;
            }
            return _t.Count;
        }

        Scope ParseSelect(ref int i, Scope parent)
        {
            var s = new Scope { Parent = parent, Start = i };
            _scopes.Add(s); _byStart[i] = s;
            i++;
            if (i < _t.Count && _t[i].Is("DISTINCT")) i++;
            int itemStart = i, depth = 0;
            for (; i < _t.Count; i++)
            {
                Token k = _t[i];
                if (k.Is("(")) depth++;
                else if (k.Is(")")) { if (depth == 0) break; depth--; }
                else if (depth == 0 && (k.Is(",") || k.Is("FROM") || k.Is("WHERE") || k.Is("ORDER") || k.Is("GROUP") || k.Is("UNION")))
                {
                    AddItem(s, itemStart, i);
                    itemStart = i + 1;
                    if (!k.Is(",")) break;
                }
            }
            if (i >= _t.Count || _t[i].Is(")")) { if (itemStart < i) AddItem(s, itemStart, i); }
            if (i < _t.Count && _t[i].Is("FROM"))
            {
                i++;
                while (i < _t.Count)
                {
                    var src = new Source();
                    if (_t[i].Is("(") && i + 1 < _t.Count && _t[i + 1].Is("SELECT"))
                    {
                        int j = i + 1;
                        src.Sub = ParseSelect(ref j, s);
                        i = Close(i) + 1;
                    }
                    else if (_t[i].Kind == Tk.Var) { src.TvpType = _t[i].Text; i++; }
                    else if (_t[i].Kind == Tk.Word || _t[i].Kind == Tk.Quoted) src.Table = Last(ref i);
                    else break;
                    if (i < _t.Count && _t[i].Is("AS")) i++;
                    if (i < _t.Count && (_t[i].Kind == Tk.Quoted || (_t[i].Kind == Tk.Word && !Keywords.Contains(_t[i].Text)))) src.Alias = _t[i++].Text;
                    s.Sources.Add(src);
                    // Skip join words / ON conditions up to the next source.
                    depth = 0;
                    bool next = false;
                    for (; i < _t.Count; i++)
                    {
                        Token k = _t[i];
                        if (k.Is("(")) depth++;
                        else if (k.Is(")")) { if (depth == 0) break; depth--; }
                        else if (depth == 0 && (k.Is("JOIN") || k.Is(","))) { i++; next = true; break; }
                        else if (depth == 0 && (k.Is("WHERE") || k.Is("ORDER") || k.Is("GROUP") || k.Is("HAVING") || k.Is("UNION"))) break;
                    }
                    if (!next) break;
                }
            }
            depth = 0;
            for (; i < _t.Count; i++)
            {
                if (_t[i].Is("(")) depth++;
                else if (_t[i].Is(")")) { if (depth == 0) break; depth--; }
            }
            s.End = i;
            return s;
        }

        void AddItem(Scope s, int from, int to)
        {
            if (to <= from) return;
            if (to - from == 1 && _t[from].Is("*")) { s.Items.Add((from, to, null, null, true)); return; }
            if (to - from == 3 && _t[from + 2].Is("*") && _t[from + 1].Is(".")) { s.Items.Add((from, to, null, _t[from].Text, true)); return; }
            string name = null;
            int end = to;
            Token last = _t[to - 1];
            if (to - from >= 2 && (last.Kind == Tk.Word || last.Kind == Tk.Quoted || last.Kind == Tk.Str) && _t[to - 2].Is("AS")) { name = last.Text; end = to - 2; }
            else if (to - from >= 2 && (last.Kind == Tk.Word || last.Kind == Tk.Quoted) && !Keywords.Contains(last.Text) && !_t[to - 2].Is(".")
                     && !(_t[to - 2].Kind == Tk.Op && !_t[to - 2].Is(")"))) { name = last.Text; end = to - 1; }
            else if (last.Kind == Tk.Word || last.Kind == Tk.Quoted) name = last.Text;   // col or alias.col
            s.Items.Add((from, end, name, null, false));
        }

        public List<(string Name, ColType Type)> Output(Scope s)
        {
            if (s.Output != null) return s.Output;
            s.Output = new List<(string, ColType)>();   // guards recursion
            var list = new List<(string, ColType)>();
            foreach (var it in s.Items)
            {
                if (it.Star)
                {
                    foreach (Source src in s.Sources)
                        if (it.StarOf == null || Same(src.Alias ?? src.Table, it.StarOf)) list.AddRange(Columns(src));
                }
                else list.Add((it.Name, TypeOf(it.From, it.To, s)));
            }
            s.Output = list;
            return list;
        }

        List<(string Name, ColType Type)> Columns(Source src)
        {
            if (src.Sub != null) return Output(src.Sub);
            if (src.TvpType != null) return _tvp(src.TvpType) ?? new List<(string, ColType)>();
            return _table(src.Table) ?? new List<(string, ColType)>();
        }

        static bool Same(string a, string b) => string.Equals(a, b, StringComparison.OrdinalIgnoreCase);

        ColType Resolve(Scope s, string qual, string col)
        {
            for (Scope sc = s; sc != null; sc = sc.Parent)
                foreach (Source src in sc.Sources)
                {
                    if (qual != null && !Same(src.Alias ?? src.Table, qual) && !Same(src.Table, qual)) continue;
                    foreach (var c in Columns(src))
                        if (Same(c.Name, col)) return c.Type;
                    if (qual != null) return null;
                }
            return null;
        }

        List<(int, int)> Args(int open)
        {
            var args = new List<(int, int)>();
            int close = Close(open), depth = 0, start = open + 1;
            for (int i = open + 1; i < close; i++)
            {
                if (_t[i].Is("(")) depth++;
                else if (_t[i].Is(")")) depth--;
                else if (depth == 0 && _t[i].Is(",")) { args.Add((start, i)); start = i + 1; }
            }
            if (close > open + 1) args.Add((start, close));
            return args;
        }

        /// <summary>The SQL Server type of the expression in tokens [a, b).</summary>
        public ColType TypeOf(int a, int b, Scope s)
        {
            if (a >= b) return null;
            if (_t[a].Is("(") && Close(a) == b - 1)
            {
                if (_t[a + 1].Is("SELECT") && _byStart.TryGetValue(a + 1, out Scope sub))
                {
                    var o = Output(sub);
                    return o.Count > 0 ? o[0].Type : null;
                }
                return TypeOf(a + 1, b - 1, s);
            }
            // Arithmetic: the operand of highest precedence.
            var operands = new List<(int, int)>();
            int depth = 0, start = a;
            for (int i = a; i < b; i++)
            {
                Token k = _t[i];
                if (k.Is("(")) depth++;
                else if (k.Is(")")) depth--;
                else if (k.Is("CASE")) depth++;
                else if (k.Is("END")) depth--;
                else if (depth == 0 && i > start && (k.Is("+") || k.Is("-") || k.Is("*") || k.Is("/") || k.Is("%")) && !_t[i - 1].Kind.Equals(Tk.Op) | _t[i - 1].Is(")"))
                {
                    operands.Add((start, i)); start = i + 1;
                }
            }
            if (operands.Count > 0)
            {
                operands.Add((start, b));
                ColType r = null;
                foreach (var (x, y) in operands) r = ColType.Higher(r, TypeOf(x, y, s));
                return r;
            }
            Token t = _t[a];
            if (t.Is("-") || t.Is("+")) return TypeOf(a + 1, b, s);
            if (t.Kind == Tk.Str) return new ColType(t.N ? SqlT.NVarChar : SqlT.VarChar) { Len = Math.Max(1, t.Text.Length) };
            if (t.Kind == Tk.Num)
            {
                if (!t.Text.Contains('.')) return new ColType(long.Parse(t.Text, CultureInfo.InvariantCulture) > int.MaxValue ? SqlT.Numeric : SqlT.Int) { Prec = (byte)t.Text.Length, Scale = 0 };
                string[] p = t.Text.Split('.');
                int digits = p[0].TrimStart('0').Length + p[1].Length;
                return new ColType(SqlT.Numeric) { Prec = (byte)Math.Max(Math.Max(1, digits), p[1].Length), Scale = (byte)p[1].Length };
            }
            if (t.Is("NULL")) return new ColType(SqlT.Null);
            if (t.Kind == Tk.Var) return t.Text.Equals("@@TRANCOUNT", StringComparison.OrdinalIgnoreCase) ? new ColType(SqlT.Int) : null;
            if (t.Is("CASE"))
            {
                ColType r = null;
                depth = 0;
                int from = -1;
                for (int i = a + 1; i < b; i++)
                {
                    Token k = _t[i];
                    if (k.Is("(") || k.Is("CASE")) { depth++; continue; }
                    if (k.Is(")") || (k.Is("END") && depth > 0)) { depth--; continue; }
                    if (depth > 0) continue;
                    if (k.Is("THEN") || k.Is("ELSE")) { from = i + 1; continue; }
                    if ((k.Is("WHEN") || k.Is("ELSE") || k.Is("END")) && from >= 0) { r = ColType.Higher(r, TypeOf(from, i, s)); from = -1; }
                    if (k.Is("ELSE")) from = i + 1;
                }
                return r;
            }
            if (t.Kind == Tk.Word && a + 1 < b && _t[a + 1].Is("("))
            {
                var args = Args(a + 1);
                ColType Arg(int n) => n < args.Count ? TypeOf(args[n].Item1, args[n].Item2, s) : null;
                switch (t.Text.ToUpperInvariant())
                {
                    case "IIF": return ColType.Higher(Arg(1), Arg(2));
                    case "ISNULL": case "IFNULL": { ColType x = Arg(0); return x == null || x.T == SqlT.Null ? Arg(1) : x; }
                    case "COALESCE": { ColType r = null; for (int n = 0; n < args.Count; n++) r = ColType.Higher(r, Arg(n)); return r; }
                    // Always nvarchar with no length here, unlike SQL Server, which gives varchar
                    // when none of the arguments is Unicode.
                    case "CONCAT": return new ColType(SqlT.NVarChar);
                    case "ROW_NUMBER": case "RANK": case "DENSE_RANK": case "COUNT_BIG": return new ColType(SqlT.BigInt);
                    case "COUNT": case "LEN": case "CHARINDEX": return new ColType(SqlT.Int);
                    // These return the first argument's type unchanged, whereas SQL Server widens
                    // SUM and AVG of a decimal to precision 38 (AVG also to a scale of at least
                    // 6), so a numeric(5,2) column summed here stays numeric(5,2).
                    case "MAX": case "MIN": case "SUM": case "AVG": case "ABS": case "UPPER": case "LOWER": case "LTRIM": case "RTRIM":
                    case "SUBSTRING": case "REPLACE": case "LEFT": case "RIGHT": return Arg(0);
                    case "CAST":
                        for (int i = args[0].Item1; i < args[0].Item2; i++)
                            if (_t[i].Is("AS")) return ColType.Parse(string.Concat(_t.Skip(i + 1).Take(args[0].Item2 - i - 1).Select(x => x.Text)));
                        return null;
                    case "CONVERT": return ColType.Parse(string.Concat(_t.Skip(args[0].Item1).Take(args[0].Item2 - args[0].Item1).Select(x => x.Text)));
                    // An unlisted function gives null here, as do an unresolved name and any
                    // variable other than @@TRANCOUNT, whereas SQL Server gives every expression a
                    // type or rejects the statement.
                    default: return null;
                }
            }
            if (t.Kind == Tk.Word || t.Kind == Tk.Quoted)
            {
                // name or qualifier.name
                string qual = null, col = t.Text;
                int i = a;
                while (i + 2 < b && _t[i + 1].Is(".")) { qual = _t[i].Text; col = _t[i + 2].Text; i += 2; }
                return Resolve(s, qual, col);
            }
            return null;
        }

        /// <summary>
        /// Marks rewrites in place (Token.Out): SQL Server converts '' to 0 where it meets a number and
        /// 'True'/'False' to 1/0 where it meets a bit; ISNULL(number, '') gives the number's type.
        /// </summary>
        public void MarkImplicitConversions()
        {
            for (int k = 1; k + 1 < _t.Count; k++)
            {
                Token op = _t[k];
                if (op.Is("(") && _t[k - 1].Is("ISNULL"))
                {
                    var args = Args(k);
                    if (args.Count == 2 && args[1].Item2 - args[1].Item1 == 1)
                        Convert(_t[args[1].Item1], TypeOf(args[0].Item1, args[0].Item2, Innermost(k)));
                    continue;
                }
                if (!(op.Is("=") || op.Is("<>") || op.Is("!="))) continue;
                Token lit = _t[k + 1];
                if (lit.Kind != Tk.Str) continue;
                int from = k - 1;
                if (_t[from].Is(")"))
                {
                    int depth = 0;
                    for (; from >= 0; from--)
                    {
                        if (_t[from].Is(")")) depth++;
                        else if (_t[from].Is("(") && --depth == 0) break;
                    }
                    if (from > 0 && _t[from - 1].Kind == Tk.Word) from--;
                }
                else while (from >= 2 && _t[from - 1].Is(".")) from -= 2;
                if (from < 0) continue;
                Convert(lit, TypeOf(from, k, Innermost(k)));
            }
        }

        static void Convert(Token lit, ColType to)
        {
            if (lit.Kind != Tk.Str || to == null) return;
            if (to.T == SqlT.Int || to.T == SqlT.BigInt || to.T == SqlT.Numeric || to.T == SqlT.Float)
            {
                // A blank string becomes 0 for Numeric as well as for the integer and float types,
                // while SQL Server gives 0 for the integer and float types but raises a conversion
                // error when a blank string meets decimal or numeric.
                if (lit.Text.Trim().Length == 0) lit.Out = "0";
            }
            else if (to.T == SqlT.Bit)
            {
                // Text other than blank, True or False, such as 'yes', is left unchanged for
                // SQLite to compare as a string, where SQL Server fails to convert it to bit.
                string v = lit.Text.Trim();
                if (v.Length == 0 || v.Equals("False", StringComparison.OrdinalIgnoreCase)) lit.Out = "0";
                else if (v.Equals("True", StringComparison.OrdinalIgnoreCase)) lit.Out = "1";
            }
        }
    }
}
