// Stand-in for Microsoft SQL Server (stubs/SqlServer): T-SQL tokens, column types, and the
// translation of the T-SQL that the program and Entity Framework send into SQLite's dialect.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    public enum TK { Word, QId, Str, Num, Var, Op }

    public class Tok
    {
        public TK K; public string S; public int Pos, End;
        public bool IsOp(string o) { return K == TK.Op && S == o; }
        public bool IsName { get { return K == TK.Word || K == TK.QId; } }
        public override string ToString() { return S; }
    }

    public static class Lexer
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
                if (c == '/' && i + 1 < n && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2); i = e < 0 ? n : e + 2; continue; }
                int st = i;
                if ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\'') { i++; c = '\''; }
                if (c == '\'')
                {
                    var sb = new StringBuilder(); i++;
                    while (i < n) { if (s[i] == '\'') { if (i + 1 < n && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; } sb.Append(s[i++]); }
                    r.Add(new Tok { K = TK.Str, S = sb.ToString(), Pos = st, End = i }); continue;
                }
                if (c == '[' || c == '"')
                {
                    char close = c == '[' ? ']' : '"'; var sb = new StringBuilder(); i++;
                    while (i < n) { if (s[i] == close) { if (i + 1 < n && s[i + 1] == close) { sb.Append(close); i += 2; continue; } i++; break; } sb.Append(s[i++]); }
                    r.Add(new Tok { K = TK.QId, S = sb.ToString(), Pos = st, End = i }); continue;
                }
                if (char.IsDigit(c) || c == '.' && i + 1 < n && char.IsDigit(s[i + 1]))
                {
                    if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X')) { i += 2; while (i < n && Uri.IsHexDigit(s[i])) i++; }
                    else
                    {
                        while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                        if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || (s[i + 1] == '+' || s[i + 1] == '-') && i + 2 < n && char.IsDigit(s[i + 2]))) { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                    }
                    r.Add(new Tok { K = TK.Num, S = s.Substring(st, i - st), Pos = st, End = i }); continue;
                }
                if (c == '@' || char.IsLetter(c) || c == '_' || c == '#')
                {
                    i++;
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '#' || s[i] == '$' || s[i] == '@')) i++;
                    r.Add(new Tok { K = c == '@' ? TK.Var : TK.Word, S = s.Substring(st, i - st), Pos = st, End = i }); continue;
                }
                string two = i + 1 < n ? s.Substring(i, 2) : "";
                if (two == "<=" || two == ">=" || two == "<>" || two == "!=" || two == "!<" || two == "!>" || two == "||" || two == "+=" || two == "-=")
                { r.Add(new Tok { K = TK.Op, S = two, Pos = st, End = i + 2 }); i += 2; continue; }
                r.Add(new Tok { K = TK.Op, S = c.ToString(), Pos = st, End = i + 1 }); i++;
            }
            return r;
        }

        public static int Match(List<Tok> t, int open, int end)
        {
            int d = 0;
            for (int i = open; i < end; i++)
            {
                if (t[i].IsOp("(")) d++;
                else if (t[i].IsOp(")")) { d--; if (d == 0) return i; }
            }
            return end;
        }

        public static List<int[]> SplitCommas(List<Tok> t, int s, int e)
        {
            var r = new List<int[]>(); int d = 0, st = s;
            for (int i = s; i < e; i++)
            {
                if (t[i].IsOp("(")) d++; else if (t[i].IsOp(")")) d--;
                else if (d == 0 && t[i].IsOp(",")) { r.Add(new[] { st, i }); st = i + 1; }
            }
            if (e > st) r.Add(new[] { st, e });
            return r;
        }

        public static bool W(Tok t, string w) { return t.K == TK.Word && string.Equals(t.S, w, StringComparison.OrdinalIgnoreCase); }
    }

    /// <summary>T-SQL nested joins, "A JOIN B JOIN C ON b_c ON a_b" (each ON closes the nearest open JOIN), which
    /// SQLite does not parse: rewritten to parenthesised join groups, "A JOIN (B JOIN C ON b_c) ON a_b".</summary>
    public static class Joins
    {
        static readonly HashSet<string> ends = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "WHERE", "GROUP", "ORDER", "HAVING", "UNION", "EXCEPT", "INTERSECT", "OPTION", "FOR", "SELECT", "INSERT", "UPDATE", "DELETE", "SET",
          "IF", "ELSE", "BEGIN", "END", "DECLARE", "EXEC", "EXECUTE", "RETURN", "WHILE", "PRINT", "RAISERROR", "COMMIT", "ROLLBACK", "CREATE", "DROP", "ALTER", "TRUNCATE" };

        public static List<Tok> Nest(List<Tok> t)
        {
            if (!t.Any(k => Lexer.W(k, "ON"))) return t;
            var o = new List<Tok>();
            Emit(t, 0, t.Count, o);
            return o;
        }

        static void Emit(List<Tok> t, int s, int e, List<Tok> o)
        {
            for (int i = s; i < e; i++)
            {
                if (t[i].IsOp("(")) { int m = Lexer.Match(t, i, e); o.Add(t[i]); Emit(t, i + 1, m, o); if (m < e) o.Add(t[m]); i = m; continue; }
                o.Add(t[i]);
                if (!Lexer.W(t[i], "FROM")) continue;
                int f = i + 1;
                for (; f < e; f++)
                {
                    if (t[f].IsOp("(")) f = Lexer.Match(t, f, e);
                    else if (t[f].IsOp(";") || t[f].K == TK.Word && ends.Contains(t[f].S)) break;
                }
                f = Math.Min(f, e); // an unclosed "(" runs to the end
                From(t, i + 1, f, o);
                i = f - 1;
            }
        }

        /// <summary>Length of the join operator at i ([INNER|LEFT|RIGHT|FULL [OUTER]|CROSS] JOIN), 0 when none.</summary>
        static int JoinOp(List<Tok> t, int i, int e)
        {
            int j = i;
            while (j < e && j - i < 3 && t[j].K == TK.Word && (Lexer.W(t[j], "INNER") || Lexer.W(t[j], "LEFT") || Lexer.W(t[j], "RIGHT") || Lexer.W(t[j], "FULL") || Lexer.W(t[j], "OUTER") || Lexer.W(t[j], "CROSS"))) j++;
            return j < e && Lexer.W(t[j], "JOIN") ? j - i + 1 : 0;
        }

        static void From(List<Tok> t, int s, int e, List<Tok> o)
        {
            // items at depth 0: join operators, ON conditions and table sources
            var items = new List<int[]>(); int open = 0, most = 0;
            for (int i = s; i < e;)
            {
                int n = JoinOp(t, i, e), j = i + Math.Max(n, 1);
                if (n == 0)
                    for (; j < e; j++)
                    {
                        if (t[j].IsOp("(")) { j = Lexer.Match(t, j, e); continue; }
                        if (JoinOp(t, j, e) > 0 || Lexer.W(t[j], "ON") || Lexer.W(t[j], "APPLY") || t[j].IsOp(",")) break;
                    }
                j = Math.Min(j, e);
                if (Lexer.W(t[i], "APPLY") || t[i].IsOp(",")) { most = 0; break; }
                bool cross = n > 0 && Lexer.W(t[i], "CROSS");
                if (n > 0 && !cross) most = Math.Max(most, ++open);
                if (Lexer.W(t[i], "ON")) open--;
                items.Add(new[] { i, j, n > 0 ? (cross ? 2 : 1) : Lexer.W(t[i], "ON") ? 3 : 0 });
                i = j;
            }
            if (most < 2 || open != 0) { Emit(t, s, e, o); return; }
            var operands = new Stack<List<Tok>>(); var ops = new Stack<int[]>(); var nested = new HashSet<List<Tok>>();
            foreach (var it in items)
            {
                var x = new List<Tok>();
                if (it[2] == 0) { Emit(t, it[0], it[1], x); operands.Push(x); if (ops.Count > 0 && ops.Peek()[2] == 2) Reduce(t, operands, ops, nested, null); }
                else if (it[2] == 3) { Emit(t, it[0], it[1], x); Reduce(t, operands, ops, nested, x); }
                else ops.Push(it);
            }
            o.AddRange(operands.Pop());
        }

        static void Reduce(List<Tok> t, Stack<List<Tok>> operands, Stack<int[]> ops, HashSet<List<Tok>> nested, List<Tok> on)
        {
            List<Tok> right = operands.Pop(), left = operands.Pop(), r = new List<Tok>(left);
            int[] op = ops.Pop();
            r.AddRange(t.GetRange(op[0], op[1] - op[0]));
            bool wrap = nested.Contains(right);
            if (wrap) r.Add(new Tok { K = TK.Op, S = "(", Pos = right[0].Pos, End = right[0].Pos });
            r.AddRange(right);
            if (wrap) r.Add(new Tok { K = TK.Op, S = ")", Pos = right[right.Count - 1].End, End = right[right.Count - 1].End });
            if (on != null) r.AddRange(on);
            nested.Add(r);
            operands.Push(r);
        }
    }

    /// <summary>A column or variable type of SQL Server: kind i int, I bigint, s smallint, t tinyint, b bit, f float,
    /// r real, d decimal, D datetime, n nvarchar (Len -1 = max), x varbinary, g uniqueidentifier.</summary>
    public struct SqlType
    {
        public char Kind; public int Len; public byte Prec, Scale;
        public static readonly SqlType Int = new SqlType { Kind = 'i' }, BigInt = new SqlType { Kind = 'I' }, Float = new SqlType { Kind = 'f' },
            NVarMax = new SqlType { Kind = 'n', Len = -1 }, DateTime = new SqlType { Kind = 'D' }, VarBinMax = new SqlType { Kind = 'x', Len = -1 };
        public bool IsText { get { return Kind == 'n'; } }

        public static SqlType Parse(string decl)
        {
            string s = (decl ?? "").ToLowerInvariant().Replace(" ", "").Replace("[", "").Replace("]", "");
            string name = s, a = null; int p = s.IndexOf('(');
            if (p >= 0) { name = s.Substring(0, p); a = s.Substring(p + 1).TrimEnd(')'); }
            string[] args = a == null ? new string[0] : a.Split(',');
            int n1 = args.Length > 0 ? (args[0] == "max" ? -1 : ToInt(args[0], -1)) : -2;
            switch (name)
            {
                case "int": case "integer": return Int;
                case "bigint": return BigInt;
                case "smallint": return new SqlType { Kind = 's' };
                case "tinyint": return new SqlType { Kind = 't' };
                case "bit": case "boolean": return new SqlType { Kind = 'b' };
                case "float": case "double": return Float;
                case "real": return new SqlType { Kind = 'r' };
                case "decimal": case "numeric":
                    return new SqlType { Kind = 'd', Prec = (byte)(n1 > 0 ? n1 : 18), Scale = (byte)(args.Length > 1 ? ToInt(args[1], 0) : 0) };
                case "money": return new SqlType { Kind = 'd', Prec = 19, Scale = 4 };
                case "smallmoney": return new SqlType { Kind = 'd', Prec = 10, Scale = 4 };
                // All five date and time names share one datetime kind here, so CAST to date keeps
                // the time of day and datetimeoffset keeps no offset, unlike SQL Server's separate
                // types.
                case "datetime": case "datetime2": case "smalldatetime": case "date": case "datetimeoffset": return DateTime;
                case "char": case "varchar": case "nchar": case "nvarchar": case "sysname":
                    // A varchar or nvarchar with no length gets 4000 here, whereas SQL Server
                    // gives it 1 in a declaration and 30 in CAST or CONVERT.
                    int len = n1 == -2 ? (name == "sysname" ? 128 : name.EndsWith("varchar") ? 4000 : 1) : n1;
                    return new SqlType { Kind = 'n', Len = len > 4000 ? -1 : len };
                case "uniqueidentifier": case "guid": return new SqlType { Kind = 'g' };
                case "binary": case "varbinary": return new SqlType { Kind = 'x', Len = n1 <= 0 || n1 > 8000 ? -1 : n1 };
                case "image": case "timestamp": case "rowversion": case "blob": return VarBinMax;
                // Any other name, including a misspelt one, becomes nvarchar(max) here, whereas
                // SQL Server rejects a type name it cannot find.
                default: return NVarMax;
            }
        }

        static int ToInt(string s, int d) { int v; return int.TryParse(s, out v) ? v : d; }

        /// <summary>Converts a value to this type (for variables and result columns).</summary>
        public object Coerce(object v)
        {
            if (v == null || v is DBNull) return null;
            var ci = CultureInfo.InvariantCulture;
            try
            {
                switch (Kind)
                {
                    case 'i': case 'I': case 's': case 't':
                        if (v is bool) return (bool)v ? 1L : 0L;
                        // Integer kinds take text with a fraction, '1.7' giving 1, and keep any
                        // value as a long without a range check, whereas SQL Server raises a
                        // conversion error for '1.7' and an overflow error outside the type's
                        // range.
                        if (v is string) { var str = ((string)v).Trim(); long l; if (long.TryParse(str, NumberStyles.Integer, ci, out l)) return l; return (long)Math.Truncate(double.Parse(str, ci)); }
                        if (v is double || v is float || v is decimal) return (long)Math.Truncate(Convert.ToDecimal(v));
                        return Convert.ToInt64(v, ci);
                    case 'b':
                        if (v is string) { var str = ((string)v).Trim(); if (str.Equals("true", StringComparison.OrdinalIgnoreCase)) return true; if (str.Equals("false", StringComparison.OrdinalIgnoreCase)) return false; return double.Parse(str, ci) != 0; }
                        return Convert.ToDouble(v, ci) != 0;
                    case 'f': case 'r': return v is bool ? ((bool)v ? 1.0 : 0.0) : Convert.ToDouble(v, ci);
                    // Math.Round without a mode rounds half to even, so 0.125 at scale 2 gives
                    // 0.12 here but 0.13 in SQL Server, and precision is not checked.
                    case 'd': return Math.Round(v is bool ? ((bool)v ? 1m : 0m) : v is double ? (decimal)(double)v : Convert.ToDecimal(v, ci), Scale);
                    case 'D':
                        if (v is DateTime) return v;
                        if (v is string) { DateTime d; if (Dates.TryParse((string)v, out d)) return d; throw new FormatException("Conversion failed when converting date and/or time from character string."); }
                        if (v is long || v is double) return new DateTime(1900, 1, 1).AddDays(Convert.ToDouble(v));
                        return Convert.ToDateTime(v, ci);
                    case 'g': return v is Guid ? v : v is byte[] ? new Guid((byte[])v) : new Guid(v.ToString());
                    // A number becomes its eight bytes from BitConverter, in the machine's byte
                    // order, whatever its source type, whereas SQL Server gives big-endian bytes
                    // sized to the type, CAST(1 AS varbinary) being 0x00000001.
                    case 'x': return v is byte[] ? v : v is string ? Encoding.Unicode.GetBytes((string)v) : v is Guid ? ((Guid)v).ToByteArray() : BitConverter.GetBytes(Convert.ToInt64(v));
                    default:
                        string s = v is DateTime ? Dates.Format((DateTime)v) : v is bool ? ((bool)v ? "1" : "0") : v is Guid ? v.ToString().ToUpperInvariant()
                            : v is double ? ((double)v).ToString("R", ci) : v is byte[] ? Encoding.Unicode.GetString((byte[])v) : Convert.ToString(v, ci);
                        if (Len > 0 && s.Length > Len) s = s.Substring(0, Len);
                        return s;
                }
            }
            catch (FormatException) { throw new SqlError(245, "Conversion failed when converting the value '" + v + "' to data type " + ToString() + "."); }
        }

        public override string ToString()
        {
            switch (Kind)
            {
                case 'i': return "int"; case 'I': return "bigint"; case 's': return "smallint"; case 't': return "tinyint"; case 'b': return "bit";
                case 'f': return "float"; case 'r': return "real"; case 'd': return "decimal(" + Prec + "," + Scale + ")"; case 'D': return "datetime";
                case 'g': return "uniqueidentifier"; case 'x': return "varbinary"; default: return "nvarchar";
            }
        }
    }

    /// <summary>How datetime values are stored in SQLite (text that sorts and compares like the dates).</summary>
    public static class Dates
    {
        public const string SqliteFormat = "'%Y-%m-%d %H:%M:%f'";
        /// <summary>
        /// Milliseconds are kept exactly, .001 staying .001, whereas SQL Server's datetime rounds
        /// them to steps of .000, .003 and .007.
        /// </summary>
        public static string Format(DateTime d) { return d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture); }
        static readonly string[] formats = {
            "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-M-d", "yyyy-M-d H:m:s", "yyyyMMdd", "yyyyMMdd HH:mm:ss",
            "yyyy-MM-dd HH:mm", "dd.MM.yyyy", "d.M.yyyy", "dd.MM.yyyy HH:mm:ss", "d.M.yyyy H:mm:ss", "dd.MM.yyyy HH:mm", "dd/MM/yyyy", "dd/MM/yyyy HH:mm:ss",
            "d/M/yyyy H:mm:ss", "MM/dd/yyyy HH:mm:ss", "M/d/yyyy h:mm:ss tt", "yyyy-MM-ddTHH:mm:ss.FFFFFFFzzz" };
        public static bool TryParse(string s, out DateTime d)
        {
            return DateTime.TryParseExact(s.Trim(), formats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out d);
        }
        /// <summary>A literal of a culture's date format (dd.MM.yyyy ...), which SQL Server reads as a date, in stored form.</summary>
        public static string Normalize(string s)
        {
            DateTime d;
            // Every string literal of this shape is rewritten wherever it appears and read day
            // first: '1.2.2020' becomes '2020-02-01 00:00:00.000' even in a text column, and
            // '01/02/2020' is 1 February, where SQL Server keeps literals as written and under
            // us_english reads slashes month first.
            if (s.Length >= 8 && s.Length <= 30 && char.IsDigit(s[0]) && (s.IndexOf('.') == 2 || s.IndexOf('.') == 1 || s.IndexOf('/') == 2 || s.IndexOf('/') == 1 || s.IndexOf('T') == 10)
                && TryParse(s, out d)) return Format(d);
            return s;
        }
    }

    public class SqlError : Exception
    {
        public int Number;
        public SqlError(int number, string msg) : base(msg) { Number = number; }
    }

    /// <summary>Translates one T-SQL statement (tokens) into SQLite text.</summary>
    public class Translator
    {
        public Func<string, bool> IsStringVar = v => false;
        public Dictionary<string, SqlType> Hints = new Dictionary<string, SqlType>(StringComparer.OrdinalIgnoreCase);
        public string DbName = "";
        const string Now = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')";

        static readonly Dictionary<string, string> views = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "INFORMATION_SCHEMA.TABLES", "INFORMATION_SCHEMA_TABLES" }, { "INFORMATION_SCHEMA.COLUMNS", "INFORMATION_SCHEMA_COLUMNS" },
            { "INFORMATION_SCHEMA.ROUTINES", "INFORMATION_SCHEMA_ROUTINES" }, { "INFORMATION_SCHEMA.VIEWS", "INFORMATION_SCHEMA_VIEWS" },
            { "sys.objects", "sys_objects" }, { "sys.tables", "sys_tables" }, { "sys.procedures", "sys_procedures" }, { "sys.views", "sys_views" },
            { "sys.databases", "sys_databases" }, { "sys.sysobjects", "sysobjects" }
        };

        public string Tr(List<Tok> t) { return Tr(t, 0, t.Count); }

        public string Tr(List<Tok> t, int s, int e)
        {
            var o = new List<string>();
            string limit = null; bool lastStr = false;
            var applies = Applies(t, s, e, out var cols);
            SqlType? itemCast = null; // CASE WHEN .. THEN CAST(1 AS bit) ELSE CAST(0 AS bit) END AS [C2]
            for (int i = s; i < e; i++)
            {
                var k = t[i];
                if (applies.TryGetValue(i, out int skipTo)) { i = skipTo; continue; }
                if (cols.Count > 0 && k.IsName && i + 2 < e && t[i + 1].IsOp(".") && cols.TryGetValue(k.S + "." + t[i + 2].S, out string scalar))
                { o.Add(scalar); i += 2; lastStr = false; continue; }
                // names: db.dbo.x, db..x, dbo.x -> x ; INFORMATION_SCHEMA.X, sys.x -> stand-in views
                if (k.IsName && i + 2 < e && t[i + 1].IsOp("."))
                {
                    // The database name and a dbo schema are dropped, so db.dbo.x and db..x name
                    // table x of the current connection rather than of database db as in SQL
                    // Server.
                    if (i + 4 < e && t[i + 2].IsName && t[i + 2].S.Equals("dbo", StringComparison.OrdinalIgnoreCase) && t[i + 3].IsOp(".") && t[i + 4].IsName) { i += 4; k = t[i]; }
                    else if (t[i + 2].IsOp(".") && i + 3 < e && t[i + 3].IsName) { i += 3; k = t[i]; }
                    else if (k.S.Equals("dbo", StringComparison.OrdinalIgnoreCase) && t[i + 2].IsName) { i += 2; k = t[i]; }
                    else if (t[i + 2].IsName && views.ContainsKey(k.S + "." + t[i + 2].S)) { o.Add(views[k.S + "." + t[i + 2].S]); i += 2; lastStr = false; continue; }
                }
                if (k.K == TK.Word && k.S.Equals("SELECT", StringComparison.OrdinalIgnoreCase))
                {
                    o.Add("SELECT");
                    if (i + 1 < e && Lexer.W(t[i + 1], "DISTINCT")) { o.Add("DISTINCT"); i++; }
                    if (i + 1 < e && Lexer.W(t[i + 1], "TOP"))
                    {
                        i += 2;
                        if (t[i].IsOp("(")) { int m = Lexer.Match(t, i, e); limit = Tr(t, i + 1, m); i = m; }
                        else limit = Tr(t, i, i + 1);
                        // PERCENT and WITH TIES are skipped, so TOP (10) PERCENT gives at most ten
                        // rows and rows tied on the last ORDER BY value are cut, unlike SQL
                        // Server.
                        if (i + 1 < e && Lexer.W(t[i + 1], "PERCENT")) i++;
                        if (i + 2 < e && Lexer.W(t[i + 1], "WITH") && Lexer.W(t[i + 2], "TIES")) i += 2;
                    }
                    lastStr = false; continue;
                }
                if (k.K == TK.Word && i + 1 < e && t[i + 1].IsOp("("))
                {
                    int m = Lexer.Match(t, i + 1, e);
                    string text = Function(k.S, t, i + 2, m, out bool isStr, out SqlType? castType);
                    if (text == null && isStr) text = k.S + "(" + Tr(t, i + 2, m) + ")";
                    if (castType.HasValue) itemCast = o.Count > 0 && (o[o.Count - 1] == "+" || o[o.Count - 1] == "||") ? null : castType;
                    if (text != null)
                    {
                        if (o.Count > 0 && o[o.Count - 1] == "+" && isStr) o[o.Count - 1] = "||";
                        o.Add(text); lastStr = isStr; i = m; continue;
                    }
                }
                if (k.IsOp("("))
                {
                    int m = Lexer.Match(t, i, e);
                    string inner = Tr(t, i + 1, m);
                    o.Add("(" + inner + ")"); lastStr = false; i = m; continue;
                }
                if (k.IsOp(",")) itemCast = null;
                if (Lexer.W(k, "AS") && itemCast.HasValue && i + 1 < e && t[i + 1].IsName) { Hints[t[i + 1].S] = itemCast.Value; itemCast = null; }
                if (k.IsOp("+"))
                {
                    bool nextStr = i + 1 < e && (t[i + 1].K == TK.Str || t[i + 1].K == TK.Var && IsStringVar(t[i + 1].S));
                    // When neither side is a string literal, a string variable or a text function,
                    // + goes to SQLite as addition, so two text columns are added rather than
                    // concatenated as in SQL Server.
                    o.Add(lastStr || nextStr ? "||" : "+"); lastStr = false; itemCast = null; continue; // a sum or concatenation is not typed by one CAST in it
                }
                switch (k.K)
                {
                    case TK.Str: o.Add(Quote(Dates.Normalize(k.S))); lastStr = true; continue;
                    case TK.QId: o.Add("\"" + k.S.Replace("\"", "\"\"") + "\""); lastStr = false; continue;
                    case TK.Num:
                        o.Add(k.S.StartsWith("0x", StringComparison.OrdinalIgnoreCase) ? "X'" + (k.S.Length % 2 == 1 ? "0" : "") + k.S.Substring(2) + "'" : k.S); lastStr = false; continue;
                    case TK.Var:
                        if (k.S.StartsWith("@@"))
                        {
                            string u = k.S.ToUpperInvariant();
                            // @@ERROR is always 0 and @@SPID always 51 here, whereas SQL Server
                            // gives the last statement's error number and the current session's
                            // id.
                            o.Add(u == "@@IDENTITY" ? "last_insert_rowid()" : u == "@@ROWCOUNT" ? "@__rowcount" : u == "@@ERROR" ? "0" : u == "@@TRANCOUNT" ? "@__trancount"
                                : u == "@@SPID" ? "51" : u == "@@VERSION" ? "'Microsoft SQL Server 2012 (stand-in on SQLite)'" : u == "@@SERVERNAME" ? "'127.0.0.1'" : k.S);
                            lastStr = false; continue;
                        }
                        o.Add(k.S); lastStr = IsStringVar(k.S); continue;
                    case TK.Word:
                        string w = k.S.ToUpperInvariant();
                        if (w == "CURRENT_TIMESTAMP") { o.Add(Now); lastStr = false; continue; }
                        if (w == "NOLOCK" || w == "READUNCOMMITTED") { o.Add(k.S); continue; }
                        if (w == "WITH" && i + 1 < e && t[i + 1].IsOp("(") && i + 2 < e && t[i + 2].K == TK.Word && (Lexer.W(t[i + 2], "NOLOCK") || Lexer.W(t[i + 2], "READUNCOMMITTED") || Lexer.W(t[i + 2], "ROWLOCK") || Lexer.W(t[i + 2], "UPDLOCK")))
                        { i = Lexer.Match(t, i + 1, e); continue; }
                        o.Add(k.S); lastStr = false; continue;
                    default:
                        o.Add(k.S); lastStr = false; continue;
                }
            }
            if (limit != null) o.Add("LIMIT " + limit);
            return string.Join(" ", o);
        }

        /// <summary>OUTER/CROSS APPLY (SELECT [TOP (1)] a AS x, ... FROM ...) AS A, which SQLite lacks (EF emits it for
        /// FirstOrDefault in projections): the APPLY is dropped and each A.x becomes a correlated scalar subquery.</summary>
        Dictionary<int, int> Applies(List<Tok> t, int s, int e, out Dictionary<string, string> cols)
        {
            var r = new Dictionary<int, int>();
            cols = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            int d = 0;
            for (int i = s; i + 2 < e; i++)
            {
                if (t[i].IsOp("(")) d++; else if (t[i].IsOp(")")) d--;
                if (d != 0 || !(Lexer.W(t[i], "OUTER") || Lexer.W(t[i], "CROSS")) || !Lexer.W(t[i + 1], "APPLY") || !t[i + 2].IsOp("(")) continue;
                int m = Lexer.Match(t, i + 2, e), a = m + 1;
                if (a < e && Lexer.W(t[a], "AS")) a++;
                if (a >= e || !Lexer.W(t[i + 3], "SELECT")) continue;
                int b = i + 4, dd = 0, from = -1;
                if (Lexer.W(t[b], "TOP")) b += t[b + 1].IsOp("(") ? Lexer.Match(t, b + 1, m) - b + 1 : 2;
                for (int j = b; j < m; j++)
                {
                    if (t[j].IsOp("(")) dd++; else if (t[j].IsOp(")")) dd--;
                    else if (dd == 0 && Lexer.W(t[j], "FROM")) { from = j; break; }
                }
                if (from < 0) continue;
                string rest = Tr(t, from, m);
                foreach (var it in Lexer.SplitCommas(t, b, from))
                {
                    int ee = it[1]; string name = t[ee - 1].S;
                    if (ee - it[0] > 2 && Lexer.W(t[ee - 2], "AS")) ee -= 2;
                    // Each column becomes its own subquery with LIMIT 1, so only one inner row is
                    // used and CROSS APPLY keeps outer rows with no inner row, as NULLs; SQL
                    // Server's APPLY gives one row per inner row and CROSS APPLY drops such outer
                    // rows.
                    cols[t[a].S + "." + name] = "(SELECT " + Tr(t, it[0], ee) + " " + rest + " LIMIT 1)";
                }
                r[i] = a;
                i = a;
            }
            return r;
        }

        public static string Quote(string s) { return "'" + s.Replace("'", "''") + "'"; }

        /// <summary>
        /// A missing argument becomes NULL, so SUBSTRING(x, 2) yields NULL here where SQL Server
        /// raises an error for the argument count.
        /// </summary>
        string Arg(List<Tok> t, List<int[]> a, int n) { return n < a.Count ? Tr(t, a[n][0], a[n][1]) : "NULL"; }

        static string DatePart(string p)
        {
            switch (p.ToLowerInvariant())
            {
                case "year": case "yy": case "yyyy": return "%Y";
                case "month": case "mm": case "m": return "%m";
                case "day": case "dd": case "d": return "%d";
                case "hour": case "hh": return "%H";
                case "minute": case "mi": case "n": return "%M";
                case "second": case "ss": case "s": return "%S";
                case "dayofyear": case "dy": case "y": return "%j";
                case "weekday": case "dw": return "%w";
                case "week": case "wk": case "ww": return "%W";
                case "iso_week": case "isowk": case "isoww": return "iso";
                case "quarter": case "qq": case "q": return "q";
                case "millisecond": case "ms": return "ms";
                default: throw new SqlError(155, "'" + p + "' is not a recognized datepart option.");
            }
        }

        /// <summary>A function call; null when the name is not one that needs translating.</summary>
        string Function(string name, List<Tok> t, int s, int e, out bool isStr, out SqlType? castType)
        {
            isStr = false; castType = null;
            var a = Lexer.SplitCommas(t, s, e);
            string n = name.ToUpperInvariant();
            switch (n)
            {
                case "GETDATE": case "GETUTCDATE": case "SYSDATETIME": case "SYSUTCDATETIME":
                    return n.Contains("UTC") ? "strftime('%Y-%m-%d %H:%M:%f','now')" : Now;
                // IDENT_CURRENT ignores its table name and gives SQLite's last inserted rowid on
                // this connection, whereas SQL Server reports that table's last identity from any
                // session.
                case "SCOPE_IDENTITY": case "IDENT_CURRENT": return "last_insert_rowid()";
                case "ISNULL": isStr = a.Count > 1 && t[a[1][0]].K == TK.Str; return "IFNULL(" + Arg(t, a, 0) + ", " + Arg(t, a, 1) + ")";
                case "LEN": return "LENGTH(RTRIM(" + Arg(t, a, 0) + "))";
                // LENGTH counts characters for text, so DATALENGTH(N'abc') is 3 here but 6 in SQL
                // Server, which counts bytes.
                case "DATALENGTH": return "LENGTH(" + Arg(t, a, 0) + ")";
                case "CHARINDEX":
                    if (a.Count < 3) return "INSTR(" + Arg(t, a, 1) + ", " + Arg(t, a, 0) + ")";
                    string st = Arg(t, a, 2), f = "INSTR(SUBSTR(" + Arg(t, a, 1) + ", " + st + "), " + Arg(t, a, 0) + ")";
                    return "(CASE WHEN " + f + " > 0 THEN " + f + " + (" + st + ") - 1 ELSE 0 END)";
                case "SUBSTRING": isStr = true; return "SUBSTR(" + Arg(t, a, 0) + ", " + Arg(t, a, 1) + ", " + Arg(t, a, 2) + ")";
                case "LEFT": isStr = true; return "SUBSTR(" + Arg(t, a, 0) + ", 1, " + Arg(t, a, 1) + ")";
                case "RIGHT": isStr = true; return "SUBSTR(" + Arg(t, a, 0) + ", -(" + Arg(t, a, 1) + "))";
                case "UPPER": case "LOWER": case "LTRIM": case "RTRIM": case "REPLACE": isStr = true; return null;
                case "SPACE": isStr = true; return "SUBSTR(printf('%-' || (" + Arg(t, a, 0) + ") || 's', ''), 1)";
                case "REPLICATE": isStr = true; return "REPLACE(SUBSTR(printf('%-' || (" + Arg(t, a, 1) + ") || 's', ''), 1), ' ', " + Arg(t, a, 0) + ")";
                case "YEAR": case "MONTH": case "DAY":
                    return "CAST(strftime('" + (n == "YEAR" ? "%Y" : n == "MONTH" ? "%m" : "%d") + "', " + Arg(t, a, 0) + ") AS INTEGER)";
                case "DATEPART": return DatePartExpr(DatePart(t[a[0][0]].S), Arg(t, a, 1));
                // The number comes back as text, '1' for January, where SQL Server gives names
                // such as 'January' for month and weekday.
                case "DATENAME": isStr = true; return "CAST(" + DatePartExpr(DatePart(t[a[0][0]].S), Arg(t, a, 1)) + " AS TEXT)";
                case "DATEADD":
                    {
                        string p = DatePart(t[a[0][0]].S), num = Arg(t, a, 1), d = Arg(t, a, 2), unit;
                        switch (p)
                        {
                            case "%Y": unit = "years"; break; case "%m": unit = "months"; break; case "q": unit = "months"; num = "(" + num + ")*3"; break;
                            case "%W": case "iso": unit = "days"; num = "(" + num + ")*7"; break; case "%H": unit = "hours"; break; case "%M": unit = "minutes"; break;
                            case "%S": unit = "seconds"; break; case "ms": unit = "seconds"; num = "(" + num + ")/1000.0"; break; default: unit = "days"; break;
                        }
                        return "strftime(" + Dates.SqliteFormat + ", " + d + ", (" + num + ") || ' " + unit + "')";
                    }
                case "DATEDIFF":
                    {
                        string p = DatePart(t[a[0][0]].S), d1 = Arg(t, a, 1), d2 = Arg(t, a, 2);
                        switch (p)
                        {
                            case "%Y": return "(CAST(strftime('%Y'," + d2 + ") AS INTEGER) - CAST(strftime('%Y'," + d1 + ") AS INTEGER))";
                            case "%m": return "((CAST(strftime('%Y'," + d2 + ") AS INTEGER) - CAST(strftime('%Y'," + d1 + ") AS INTEGER))*12 + CAST(strftime('%m'," + d2 + ") AS INTEGER) - CAST(strftime('%m'," + d1 + ") AS INTEGER))";
                            case "%H": return "((CAST(strftime('%s', strftime('%Y-%m-%d %H:00:00'," + d2 + ")) AS INTEGER) - CAST(strftime('%s', strftime('%Y-%m-%d %H:00:00'," + d1 + ")) AS INTEGER))/3600)";
                            case "%M": return "((CAST(strftime('%s', strftime('%Y-%m-%d %H:%M:00'," + d2 + ")) AS INTEGER) - CAST(strftime('%s', strftime('%Y-%m-%d %H:%M:00'," + d1 + ")) AS INTEGER))/60)";
                            case "%S": return "(CAST(strftime('%s'," + d2 + ") AS INTEGER) - CAST(strftime('%s'," + d1 + ") AS INTEGER))";
                            case "ms": return "CAST(ROUND((julianday(" + d2 + ") - julianday(" + d1 + ")) * 86400000) AS INTEGER)";
                            // Weeks are counted between Mondays ('weekday 0' then -6 days),
                            // whereas SQL Server's DATEDIFF week counts Sunday boundaries.
                            case "%W": case "iso": return "((CAST(julianday(date(" + d2 + ", 'weekday 0', '-6 days')) AS INTEGER) - CAST(julianday(date(" + d1 + ", 'weekday 0', '-6 days')) AS INTEGER))/7)";
                            // Quarter falls through to here and counts days, whereas SQL Server
                            // counts quarter boundaries.
                            default: return "CAST(julianday(date(" + d2 + ")) - julianday(date(" + d1 + ")) AS INTEGER)";
                        }
                    }
                case "CAST":
                    {
                        int asAt = -1;
                        for (int i = e - 1; i >= s; i--) if (Lexer.W(t[i], "AS")) { asAt = i; break; }
                        if (asAt < 0) return null;
                        string typ = string.Concat(t.Skip(asAt + 1).Take(e - asAt - 1).Select(x => x.S));
                        var ty = SqlType.Parse(typ); castType = ty; isStr = ty.IsText;
                        return Cast(t, s, asAt, ty);
                    }
                case "CONVERT":
                    {
                        string typ = string.Concat(t.Skip(a[0][0]).Take(a[0][1] - a[0][0]).Select(x => x.S));
                        var ty = SqlType.Parse(typ); castType = ty; isStr = ty.IsText;
                        if (a.Count > 2 && ty.IsText)
                        {
                            string fmt;
                            switch (t[a[2][0]].S)
                            {
                                // Any style not listed, such as 100, gives yyyy-mm-dd hh:mi:ss.fff
                                // here, unlike SQL Server's own layout for each style.
                                case "104": fmt = "%d.%m.%Y"; break; case "103": fmt = "%d/%m/%Y"; break; case "101": fmt = "%m/%d/%Y"; break;
                                case "112": fmt = "%Y%m%d"; break; case "108": case "8": fmt = "%H:%M:%S"; break; case "23": fmt = "%Y-%m-%d"; break;
                                case "120": case "20": fmt = "%Y-%m-%d %H:%M:%S"; break; default: fmt = "%Y-%m-%d %H:%M:%f"; break;
                            }
                            string d = Arg(t, a, 1);
                            return Trunc("IFNULL(strftime('" + fmt + "', " + d + "), " + d + ")", ty);
                        }
                        return Cast(t, a[1][0], a[1][1], ty);
                    }
                case "NEWID":
                    return "upper(substr(hex(randomblob(16)),1,8) || '-' || substr(hex(randomblob(2)),1,4) || '-4' || substr(hex(randomblob(2)),2,3) || '-' || substr('89AB', 1 + (abs(random()) % 4), 1) || substr(hex(randomblob(2)),2,3) || '-' || hex(randomblob(6)))";
                case "OBJECT_ID":
                    {
                        // The optional type argument is ignored, so OBJECT_ID('t', 'P') finds a
                        // table named t, where SQL Server returns NULL when the type does not
                        // match.
                        string arg = a.Count > 0 && t[a[0][0]].K == TK.Str ? Quote(t[a[0][0]].S.Replace("[", "").Replace("]", "").Replace("dbo.", "")) : Arg(t, a, 0);
                        return "(SELECT id FROM sysobjects WHERE name = " + arg + ")";
                    }
                // The argument is ignored: DB_NAME(id) names the current database, not the one
                // with that id as in SQL Server.
                case "DB_NAME": isStr = true; return Quote(DbName);
                case "COUNT_BIG": return "COUNT(" + Tr(t, s, e) + ")";
                // A third argument is ignored, so ROUND(x, n, 1) rounds here where SQL Server
                // truncates.
                case "ROUND": return "ROUND(" + Arg(t, a, 0) + ", " + Arg(t, a, 1) + ")";
                case "FLOOR": return "(CAST(" + Arg(t, a, 0) + " AS INTEGER) - ((" + Arg(t, a, 0) + ") < CAST(" + Arg(t, a, 0) + " AS INTEGER)))";
                case "CEILING": return "(CAST(" + Arg(t, a, 0) + " AS INTEGER) + ((" + Arg(t, a, 0) + ") > CAST(" + Arg(t, a, 0) + " AS INTEGER)))";
                case "SQUARE": return "((" + Arg(t, a, 0) + ") * (" + Arg(t, a, 0) + "))";
                case "SERVERPROPERTY": return "serverproperty(" + Arg(t, a, 0) + ")";
                default: return null;
            }
        }

        static string DatePartExpr(string p, string d)
        {
            if (p == "q") return "((CAST(strftime('%m', " + d + ") AS INTEGER) + 2) / 3)";
            if (p == "ms") return "(CAST(ROUND(strftime('%f', " + d + ") * 1000) AS INTEGER) % 1000)";
            if (p == "iso") return "isoweek(" + d + ")";
            if (p == "%w") return "(CAST(strftime('%w', " + d + ") AS INTEGER) + 1)";
            if (p == "%W") return "(CAST(strftime('%W', " + d + ") AS INTEGER) + 1)";
            return "CAST(strftime('" + p + "', " + d + ") AS INTEGER)";
        }

        string Cast(List<Tok> t, int s, int e, SqlType ty)
        {
            if (e - s == 1 && t[s].K == TK.Str && ty.Kind == 'D')
            {
                DateTime d;
                if (Dates.TryParse(t[s].S, out d)) return Quote(Dates.Format(d));
                throw new SqlError(241, "Conversion failed when converting date and/or time from character string.");
            }
            string x = Tr(t, s, e);
            switch (ty.Kind)
            {
                // CAST(5 AS bit) gives 5 and CAST('abc' AS int) gives 0 here, where SQL Server
                // gives 1 and a conversion error.
                case 'i': case 'I': case 's': case 't': case 'b': return "CAST(" + x + " AS INTEGER)";
                case 'f': case 'r': return "CAST(" + x + " AS REAL)";
                case 'd': return "ROUND(CAST(" + x + " AS REAL), " + ty.Scale + ")";
                // Text that strftime cannot read, such as '01.02.2020' held in a column, gives
                // NULL here, where SQL Server converts it or raises a conversion error.
                case 'D': return "(CASE WHEN typeof(" + x + ") IN ('integer','real') THEN strftime(" + Dates.SqliteFormat + ", '1900-01-01', (" + x + ") || ' days') ELSE strftime(" + Dates.SqliteFormat + ", " + x + ") END)";
                case 'x': return "CAST(" + x + " AS BLOB)";
                case 'g': return "upper(CAST(" + x + " AS TEXT))";
                default: return Trunc("CAST(" + x + " AS TEXT)", ty);
            }
        }

        static string Trunc(string x, SqlType ty) { return ty.Len > 0 ? "SUBSTR(" + x + ", 1, " + ty.Len + ")" : x; }
    }
}
