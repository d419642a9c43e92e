// Stand-in for SQL Server used by the C# point of sale here: T-SQL rewritten for SQLite, the
// table definitions (CREATE TABLE with T-SQL types, IDENTITY, DEFAULT) and the SQL Server
// functions and conversions SQLite lacks, registered on each connection.
using System.Globalization;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;
using static SqlServerStandIn.Lexer;

namespace SqlServerStandIn
{
    /// <summary>
    /// Turns T-SQL into SQLite. Rewriter rewrites statement tokens: literals, functions, TOP, +
    /// between strings, and INSERT column lists. Ddl turns table, index and view definitions into
    /// SQLite statements and records identity columns in the catalog. Dates and Functions read and
    /// store dates and supply the tsql_ functions and the TSQL collation that rewritten statements
    /// call, so Register must have run on a connection before such a statement runs there.
    /// </summary>
    static class Rewriter
    {
        public static List<Tok> Rewrite(List<Tok> src, Catalog cat, Scope scope)
        {
            var t = Funcs(Prepass(src));
            CaseInsensitive(t);
            Top(t);
            Concat(t, scope);
            if (t[0].Is("SELECT")) Unnamed(t);
            if (cat != null) InsertColumns(t, cat);
            if (t.Count > 2 && t[0].Is("DELETE") && !t[1].Is("FROM") && !t[2].Is("FROM")) t.Insert(1, new Tok(K.Word, "FROM"));
            return t;
        }

        /// <summary>dbo. prefixes and table hints go; date literals become stored dates; @@IDENTITY.</summary>
        static List<Tok> Prepass(List<Tok> t)
        {
            var r = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                var x = t[i];
                if (x.IsName && x.Text.Equals("dbo", StringComparison.OrdinalIgnoreCase) && i + 1 < t.Count && t[i + 1].IsOp(".")) { i++; continue; }
                if (x.IsName && i + 3 < t.Count && t[i + 1].IsOp(".") && t[i + 2].IsName && t[i + 2].Text.Equals("dbo", StringComparison.OrdinalIgnoreCase) && t[i + 3].IsOp(".")) { i += 3; continue; }
                if (x.Is("WITH") && i + 2 < t.Count && t[i + 1].IsOp("(") && t[i + 2].Is("NOLOCK")) { i += 3; continue; }
                if (x.IsOp("(") && i + 2 < t.Count && t[i + 1].Is("NOLOCK") && t[i + 2].IsOp(")")) { i += 2; continue; }
                if (x.Kind == K.Str) { r.Add(new Tok(K.Str, Dates.Literal(x.Text))); continue; }
                // This and SCOPE_IDENTITY() both become last_insert_rowid(), which does not tell
                // scopes apart and gives 0, not NULL, when nothing was inserted on the connection.
                if (x.Kind == K.Var && (x.Text.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase))) { r.AddRange(L("last_insert_rowid ( )")); continue; }
                if (x.Kind == K.Var && (x.Text.Equals("@@ROWCOUNT", StringComparison.OrdinalIgnoreCase))) { r.AddRange(L("changes ( )")); continue; }
                // @@ERROR is always 0 here, whereas SQL Server gives the number of the last
                // statement's error.
                if (x.Kind == K.Var && (x.Text.Equals("@@ERROR", StringComparison.OrdinalIgnoreCase))) { r.AddRange(L("0")); continue; }
                r.Add(x);
            }
            return r;
        }

        static readonly string[] Comparisons = { "=", "<>", "!=", "<", ">", "<=", ">=" };

        /// <summary>A string literal compared with something takes the case-insensitive collation
        /// SQL Server's default gives (a column brings its own; a variable would not).</summary>
        static void CaseInsensitive(List<Tok> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].Kind != K.Str) continue;
                bool compared = (i > 0 && t[i - 1].Kind == K.Op && Comparisons.Contains(t[i - 1].Text))
                    || (i + 1 < t.Count && t[i + 1].Kind == K.Op && Comparisons.Contains(t[i + 1].Text));
                if (compared) { t.InsertRange(i + 1, L("COLLATE TSQL")); i += 2; }
            }
        }

        public static int Match(List<Tok> t, int open)
        {
            int depth = 0;
            for (int i = open; i < t.Count; i++)
            {
                if (t[i].IsOp("(")) depth++;
                else if (t[i].IsOp(")") && --depth == 0) return i;
            }
            throw new TSqlError(102, "Incorrect syntax: unclosed parenthesis.");
        }

        public static List<List<Tok>> Split(List<Tok> t)
        {
            var r = new List<List<Tok>> { new List<Tok>() };
            int depth = 0;
            foreach (var x in t)
            {
                if (x.IsOp("(")) depth++; else if (x.IsOp(")")) depth--;
                if (depth == 0 && x.IsOp(",")) { r.Add(new List<Tok>()); continue; }
                r[r.Count - 1].Add(x);
            }
            return r;
        }

        static List<Tok> Join(List<List<Tok>> args)
        {
            var r = new List<Tok>();
            for (int i = 0; i < args.Count; i++) { if (i > 0) r.Add(new Tok(K.Op, ",")); r.AddRange(args[i]); }
            return r;
        }

        /// <summary>SQL Server functions, CAST and CONVERT in SQLite's terms.</summary>
        static List<Tok> Funcs(List<Tok> t)
        {
            var r = new List<Tok>();
            for (int i = 0; i < t.Count; i++)
            {
                var x = t[i];
                if (x.IsOp("("))
                {
                    int j = Match(t, i);
                    r.AddRange(L("(", Funcs(t.GetRange(i + 1, j - i - 1)), ")"));
                    i = j;
                    continue;
                }
                if (x.Kind != K.Word || i + 1 >= t.Count || !t[i + 1].IsOp("(")) { r.Add(x); continue; }
                int close = Match(t, i + 1);
                var inner = t.GetRange(i + 2, close - i - 2);
                string name = x.Text.ToUpperInvariant();
                i = close;
                if (name == "CAST")
                {
                    int at = inner.FindLastIndex(y => y.Is("AS"));
                    r.AddRange(ConvertTo(inner.GetRange(at + 1, inner.Count - at - 1), Funcs(inner.GetRange(0, at)), null));
                    continue;
                }
                var a = Split(inner).Select(Funcs).ToList();
                Tok Part(List<Tok> p) => new Tok(K.Str, p[0].Text.ToLowerInvariant());
                switch (name)
                {
                    case "ISNULL": r.AddRange(L("IFNULL (", Join(a), ")")); break;
                    case "GETDATE": case "SYSDATETIME": r.AddRange(L("datetime ( 'now' , 'localtime' )")); break;
                    case "GETUTCDATE": r.AddRange(L("datetime ( 'now' )")); break;
                    case "SCOPE_IDENTITY": r.AddRange(L("last_insert_rowid ( )")); break;
                    case "LEN": r.AddRange(L("LENGTH ( RTRIM (", a[0], ") )")); break;
                    case "SUBSTRING": r.AddRange(L("SUBSTR (", Join(a), ")")); break;
                    // A third argument, the start position SQL Server accepts, is dropped, so the
                    // search always starts at the first character.
                    case "CHARINDEX": r.AddRange(L("INSTR (", a[1], ",", a[0], ")")); break;
                    case "LEFT": r.AddRange(L("SUBSTR (", a[0], ", 1 ,", a[1], ")")); break;
                    case "RIGHT": r.AddRange(L("SUBSTR (", a[0], ", - (", a[1], ") )")); break;
                    // Gives 32 lowercase hex digits without the hyphens of SQL Server's
                    // uniqueidentifier text.
                    case "NEWID": r.AddRange(L("lower ( hex ( randomblob ( 16 ) ) )")); break;
                    case "CONVERT": r.AddRange(ConvertTo(a[0], a[1], a.Count > 2 ? a[2] : null)); break;
                    case "DATEADD": r.AddRange(L("tsql_dateadd (", Part(a[0]), ",", a[1], ",", a[2], ")")); break;
                    case "DATEDIFF": r.AddRange(L("tsql_datediff (", Part(a[0]), ",", a[1], ",", a[2], ")")); break;
                    case "DATEPART": r.AddRange(L("tsql_datepart (", Part(a[0]), ",", a[1], ")")); break;
                    case "YEAR": case "MONTH": case "DAY": r.AddRange(L("tsql_datepart (", new Tok(K.Str, name.ToLowerInvariant()), ",", a[0], ")")); break;
                    default: r.AddRange(L(x, "(", Join(a), ")")); break;
                }
            }
            return r;
        }

        static List<Tok> ConvertTo(List<Tok> type, List<Tok> expr, List<Tok> style)
        {
            string name = type[0].Text.ToLowerInvariant();
            var args = type.Count > 2 ? Split(type.GetRange(2, type.Count - 3)) : new List<List<Tok>>();
            var withStyle = style == null ? (object)"" : L(",", style);
            switch (name)
            {
                case "int": case "bigint": case "smallint": case "tinyint": case "bit":
                    // SQLite's CAST never fails: '12abc' becomes 12 where SQL Server raises a
                    // conversion error.
                    return L("CAST (", expr, "AS INTEGER )");
                case "float": case "real":
                    return L("CAST (", expr, "AS REAL )");
                case "decimal": case "numeric": case "money": case "smallmoney":
                    string scale = args.Count > 1 ? args[1][0].Text : name.EndsWith("money") ? "4" : "0";
                    // Exact decimals become floating point rounded to the scale, so sums can
                    // differ from SQL Server's decimal arithmetic in the last digits.
                    return L("ROUND ( CAST (", expr, "AS REAL ) ,", scale, ")");
                case "datetime": case "smalldatetime": case "datetime2":
                    return L("tsql_date (", expr, withStyle, ")");
                case "date":
                    return L("tsql_day (", expr, withStyle, ")");
                case "varchar": case "nvarchar": case "char": case "nchar": case "text": case "ntext":
                    var s = style == null ? L("tsql_str (", expr, ")") : L("tsql_fmt (", expr, ",", style, ")");
                    // With no length given, nothing is cut, where SQL Server cuts CONVERT or CAST
                    // to varchar at 30 characters.
                    return args.Count > 0 && args[0][0].Kind == K.Num ? L("SUBSTR (", s, ", 1 ,", args[0][0], ")") : s;
                default:
                    return expr;
            }
        }

        /// <summary>An expression with no alias gets the empty name SQL Server gives it (SQLite would
        /// name it after its text).</summary>
        static void Unnamed(List<Tok> t)
        {
            int start = 1, depth = 0;
            while (start < t.Count && (t[start].Is("DISTINCT") || t[start].Is("ALL"))) start++;
            for (int i = start; i <= t.Count; i++)
            {
                bool end = i == t.Count || (depth == 0 && (t[i].Is("FROM") || t[i].Is("WHERE") || t[i].Is("ORDER") || t[i].Is("GROUP")
                    || t[i].Is("UNION") || t[i].Is("LIMIT") || t[i].IsOp(";")));
                if (end || (depth == 0 && t[i].IsOp(",")))
                {
                    var item = t.GetRange(start, i - start);
                    int n = item.Count;
                    bool plain = n == 1 && (item[0].IsName || item[0].IsOp("*"))
                        || (n >= 3 && item.Select((x, k) => k % 2 == 1 ? x.IsOp(".") : x.IsName || x.IsOp("*")).All(b => b) && n % 2 == 1);
                    bool alias = n >= 2 && item[n - 1].IsName && !item[n - 1].Is("END") && (item[n - 2].Is("AS") || !(item[n - 2].Kind == K.Op && !item[n - 2].IsOp(")")));
                    if (n > 0 && !plain && !alias)
                    {
                        t.InsertRange(i, L("AS", new Tok(K.Quoted, "")));
                        i += 2;
                    }
                    if (end) return;
                    start = i + 1;
                    continue;
                }
                if (t[i].IsOp("(")) depth++;
                else if (t[i].IsOp(")")) depth--;
            }
        }

        /// <summary>SELECT TOP n ... becomes SELECT ... LIMIT n at the end of that SELECT.</summary>
        static void Top(List<Tok> t)
        {
            for (int i = 1; i < t.Count; i++)
            {
                if (!t[i].Is("TOP")) continue;
                int s = t[i - 1].Is("SELECT") ? i - 1 : (t[i - 1].Is("DISTINCT") || t[i - 1].Is("ALL")) && i > 1 && t[i - 2].Is("SELECT") ? i - 2 : -1;
                if (s < 0) continue;
                List<Tok> n;
                if (t[i + 1].IsOp("(")) { int j = Match(t, i + 1); n = t.GetRange(i + 2, j - i - 2); t.RemoveRange(i, j - i + 1); }
                else { n = new List<Tok> { t[i + 1] }; t.RemoveRange(i, 2); }
                int end = t.Count, depth = 0;
                for (int k = s; k < t.Count; k++)
                {
                    if (t[k].IsOp("(")) depth++;
                    else if (t[k].IsOp(")") && --depth < 0) { end = k; break; }
                    else if (depth == 0 && t[k].IsOp(";")) { end = k; break; }
                }
                t.InsertRange(end, L("LIMIT (", n, ")"));
            }
        }

        static readonly HashSet<string> StringFuncs = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
            { "tsql_str", "tsql_fmt", "SUBSTR", "UPPER", "LOWER", "LTRIM", "RTRIM", "REPLACE", "TRIM" };

        /// <summary>+ between strings is concatenation in T-SQL: a chain of + with a string operand and
        /// no number in it becomes ||.</summary>
        static void Concat(List<Tok> t, Scope scope)
        {
            var done = new HashSet<int>();
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].IsOp("+") || done.Contains(i) || i == 0) continue;
                var pluses = new List<int>();
                var operands = new List<(int s, int e)>();
                int p = i;
                int ls = OperandStart(t, p - 1);
                if (ls < 0) continue;
                operands.Add((ls, p - 1));
                while (ls > 0 && t[ls - 1].IsOp("+") && ls - 2 >= 0)
                {
                    pluses.Add(ls - 1);
                    int e = ls - 2;
                    ls = OperandStart(t, e);
                    if (ls < 0) break;
                    operands.Add((ls, e));
                }
                while (p < t.Count && t[p].IsOp("+") && p + 1 < t.Count)
                {
                    pluses.Add(p);
                    int e = OperandEnd(t, p + 1);
                    operands.Add((p + 1, e));
                    p = e + 1;
                }
                foreach (var x in pluses) done.Add(x);
                bool stringy = false, number = false;
                foreach (var (s, e) in operands)
                {
                    var first = t[s];
                    if (first.Kind == K.Num) number = true;
                    else if (s == e && first.Kind == K.Str) stringy = true;
                    else if (s == e && first.Kind == K.Var && scope.Vars.TryGetValue(first.Text, out var v)
                        && (v.Type == null ? v.Value is string : Regex.IsMatch(v.Type, "char|text"))) stringy = true;
                    else if (first.Kind == K.Word && StringFuncs.Contains(first.Text)) stringy = true;
                }
                if (stringy && !number) foreach (var x in pluses) t[x] = new Tok(K.Op, "||");
            }
        }

        static int OperandStart(List<Tok> t, int end)
        {
            if (end < 0) return -1;
            if (t[end].IsOp(")"))
            {
                int depth = 0;
                for (int k = end; k >= 0; k--)
                {
                    if (t[k].IsOp(")")) depth++;
                    else if (t[k].IsOp("(") && --depth == 0) return k > 0 && t[k - 1].Kind == K.Word && !IsKeyword(t[k - 1]) ? k - 1 : k;
                }
                return -1;
            }
            if (t[end].Kind == K.Op) return -1;
            int st = end;
            while (st >= 2 && t[st - 1].IsOp(".") && t[st - 2].IsName) st -= 2;
            return st;
        }

        static int OperandEnd(List<Tok> t, int start)
        {
            var x = t[start];
            if (x.IsOp("-") && start + 1 < t.Count) return OperandEnd(t, start + 1);
            if (x.IsOp("(")) return Match(t, start);
            if (x.Kind == K.Word && start + 1 < t.Count && t[start + 1].IsOp("(") && !IsKeyword(x)) return Match(t, start + 1);
            int e = start;
            while (e + 2 < t.Count && t[e + 1].IsOp(".") && t[e + 2].IsName) e += 2;
            return e;
        }

        static bool IsKeyword(Tok x) => x.Is("IN") || x.Is("EXISTS") || x.Is("AND") || x.Is("OR") || x.Is("NOT") || x.Is("WHEN") || x.Is("THEN") || x.Is("ELSE") || x.Is("SELECT") || x.Is("WHERE") || x.Is("VALUES");

        /// <summary>INSERT INTO t VALUES/SELECT on a table with an identity column names the other columns.</summary>
        static void InsertColumns(List<Tok> t, Catalog cat)
        {
            if (!t[0].Is("INSERT")) return;
            int k = 1;
            if (k < t.Count && t[k].Is("INTO")) k++;
            if (k + 1 >= t.Count || !t[k].IsName) return;
            var next = t[k + 1];
            if (!(next.Is("VALUES") || next.Is("SELECT"))) return;
            var cols = cat.InsertColumns(t[k].Text);
            if (cols == null) return;
            var list = new List<Tok> { new Tok(K.Op, "(") };
            for (int i = 0; i < cols.Count; i++) { if (i > 0) list.Add(new Tok(K.Op, ",")); list.Add(new Tok(K.Quoted, cols[i])); }
            list.Add(new Tok(K.Op, ")"));
            t.InsertRange(k + 1, list);
        }
    }

    /// <summary>T-SQL table definitions in SQLite's terms.</summary>
    static class Ddl
    {
        static readonly string[] ColumnConstraints = { "NOT", "NULL", "PRIMARY", "UNIQUE", "CONSTRAINT", "CHECK", "REFERENCES", "IDENTITY", "COLLATE", "DEFAULT", "FOREIGN", "ROWGUIDCOL", "SPARSE" };

        public static List<string> Translate(List<Tok> src, Catalog cat)
        {
            var t = Rewriter.Rewrite(src, null, new Scope());
            var r = new List<string>();
            if (t[0].Is("CREATE") && t[1].Is("TABLE")) return CreateTable(t, cat);
            if (t[0].Is("CREATE") && (t[1].Is("DATABASE") || t[1].Is("SCHEMA"))) return r;
            if (t[0].Is("CREATE") && t.Skip(1).TakeWhile(x => !x.Is("INDEX")).All(x => x.Is("UNIQUE") || x.Is("CLUSTERED") || x.Is("NONCLUSTERED")) && t.Any(x => x.Is("INDEX")))
            {
                bool unique = t.Take(4).Any(x => x.Is("UNIQUE"));
                int i = t.FindIndex(x => x.Is("INDEX"));
                int close = Rewriter.Match(t, t.FindIndex(x => x.IsOp("(")));
                var cols = t.GetRange(i + 4, close - i - 4).Where(x => !x.Is("ASC") && !x.Is("DESC"));
                // IF NOT EXISTS: creating an index that already exists passes silently instead of
                // failing.
                r.Add("CREATE " + (unique ? "UNIQUE " : "") + "INDEX IF NOT EXISTS " + t[i + 1] + " ON " + t[i + 3] + " (" + Render(cols) + ")");
                return r;
            }
            if (t[0].Is("CREATE") && t[1].Is("VIEW"))
            {
                int a = t.FindIndex(x => x.Is("AS"));
                r.Add("CREATE VIEW " + t[2] + " AS " + Render(Rewriter.Rewrite(t.GetRange(a + 1, t.Count - a - 1), cat, new Scope())));
                return r;
            }
            if (t[0].Is("DROP") && (t[1].Is("PROC") || t[1].Is("PROCEDURE")))
            {
                r.Add("DELETE FROM __procedures WHERE name = '" + t[t.Count - 1].Text.Replace("'", "''") + "'");
                return r;
            }
            if (t[0].Is("DROP") && (t[1].Is("TABLE") || t[1].Is("VIEW") || t[1].Is("INDEX")))
            {
                string name = t[t.Count - 1].ToString();
                // IF EXISTS: dropping a missing object passes silently, unlike SQL Server.
                r.Add("DROP " + t[1].Text + " IF EXISTS " + name);
                if (t[1].Is("TABLE")) r.Add("DELETE FROM __identity WHERE tbl = '" + t[t.Count - 1].Text.Replace("'", "''") + "'");
                return r;
            }
            // An AUTOINCREMENT counter survives DELETE, so unlike TRUNCATE on SQL Server the
            // identity does not restart.
            if (t[0].Is("TRUNCATE")) { r.Add("DELETE FROM " + t[2]); return r; }
            if (t[0].Is("ALTER") && t[1].Is("TABLE"))
            {
                int i = 3;
                if (t[i].Is("WITH")) i += 2;       // WITH CHECK / NOCHECK
                if (t[i].Is("CHECK") || t[i].Is("NOCHECK")) return r;   // enabling constraints: nothing to do
                if (t[i].Is("ADD"))
                {
                    var rest = t.GetRange(i + 1, t.Count - i - 1);
                    bool constraint = rest[0].Is("CONSTRAINT") || rest[0].Is("FOREIGN") || rest[0].Is("CHECK") || rest[0].Is("PRIMARY") || rest[0].Is("UNIQUE");
                    if (constraint && !rest.Any(x => x.Is("DEFAULT"))) return r;   // keys and checks are not enforced
                    if (!constraint)
                    {
                        foreach (var item in Split(rest)) r.Add("ALTER TABLE " + t[2] + " ADD COLUMN " + Column(item, out _, out _));
                        return r;
                    }
                }
            }
            throw new TSqlError(156, "The stand-in does not run this statement: " + Render(src));
        }

        static List<List<Tok>> Split(List<Tok> t) => Rewriter.Split(t).Where(l => l.Count > 0).ToList();

        static List<string> Names(List<Tok> t, int open)
        {
            int close = Rewriter.Match(t, open);
            return t.GetRange(open + 1, close - open - 1).Where(x => x.IsName && !x.Is("ASC") && !x.Is("DESC")).Select(x => x.Text).ToList();
        }

        static List<string> CreateTable(List<Tok> t, Catalog cat)
        {
            int open = t.FindIndex(x => x.IsOp("("));
            string table = t[open - 1].Text;
            int close = Rewriter.Match(t, open);
            var defs = new List<string>();
            List<string> pk = null;
            var uniques = new List<List<string>>();
            string identity = null;
            var normalize = new List<string>();
            foreach (var item in Split(t.GetRange(open + 1, close - open - 1)))
            {
                int k = 0;
                if (item[0].Is("CONSTRAINT")) k = 2;
                if (item[k].Is("PRIMARY")) { pk = Names(item, item.FindIndex(x => x.IsOp("("))); continue; }
                if (item[k].Is("UNIQUE")) { uniques.Add(Names(item, item.FindIndex(x => x.IsOp("(")))); continue; }
                // Foreign keys and checks declared in CREATE TABLE are left out, so rows that
                // break them are stored without error.
                if (item[k].Is("FOREIGN") || item[k].Is("CHECK") || item[k].Is("INDEX")) continue;
                string def = Column(item, out bool isIdentity, out string kind);
                if (isIdentity) identity = item[0].Text;
                else if (kind != null) normalize.Add("\"" + item[0].Text + "\" = " + string.Format(kind, "NEW.\"" + item[0].Text + "\""));
                defs.Add(def);
            }
            if (identity != null)
            {
                if (pk != null && !(pk.Count == 1 && pk[0].Equals(identity, StringComparison.OrdinalIgnoreCase))) uniques.Add(pk);
                pk = null;
                for (int i = 0; i < defs.Count; i++)
                    if (!defs[i].StartsWith("\"" + identity + "\"")) defs[i] = defs[i].Replace(" PRIMARY KEY", " UNIQUE");
            }
            if (pk != null) defs.Add("PRIMARY KEY (" + string.Join(", ", pk.Select(c => "\"" + c + "\"")) + ")");
            foreach (var u in uniques) defs.Add("UNIQUE (" + string.Join(", ", u.Select(c => "\"" + c + "\"")) + ")");
            var r = new List<string>();
            bool temp = table.StartsWith("#");   // #table: private to the connection, as on SQL Server
            if (temp) r.Add("DROP TABLE IF EXISTS temp.\"" + table + "\"");
            r.Add("CREATE " + (temp ? "TEMP " : "") + "TABLE \"" + table + "\" (\n  " + string.Join(",\n  ", defs) + "\n)");
            if (identity != null) cat.RecordIdentity(table, identity);
            if (normalize.Count > 0)
            {
                // values stored as SQL Server would convert them: dates as yyyy-MM-dd HH:mm:ss, numbers as numbers
                string set = "UPDATE \"" + table + "\" SET " + string.Join(", ", normalize) + " WHERE rowid = NEW.rowid; END";
                r.Add("CREATE " + (temp ? "TEMP " : "") + "TRIGGER \"" + table + "__ins\" AFTER INSERT ON \"" + table + "\" BEGIN " + set);
                r.Add("CREATE " + (temp ? "TEMP " : "") + "TRIGGER \"" + table + "__upd\" AFTER UPDATE ON \"" + table + "\" BEGIN " + set);
            }
            return r;
        }

        /// <summary>A column definition; kind is the call (on {0}) that stores a value as SQL Server would convert it.</summary>
        static string Column(List<Tok> item, out bool identity, out string kind)
        {
            string name = item[0].Text;
            string type = item[1].Text.ToLowerInvariant();
            int k = 2;
            string size = "";
            if (k < item.Count && item[k].IsOp("("))
            {
                int c = Rewriter.Match(item, k);
                size = "(" + string.Join(",", item.GetRange(k + 1, c - k - 1).Where(x => !x.IsOp(",")).Select(x => x.Is("max") ? "-1" : x.Text)) + ")";
                k = c + 1;
            }
            identity = false;
            kind = null;
            string decl;
            switch (type)
            {
                case "decimal": case "numeric": case "money": case "smallmoney":
                    decl = type + " real" + size;
                    string scale = type.EndsWith("money") ? "4" : size.Contains(',') ? size.Split(',')[1].TrimEnd(')') : "0";
                    kind = "tsql_dec({0}, " + scale + ")";
                    break;
                // Range is not checked: a tinyint column takes 300 or any 64-bit value, where SQL
                // Server raises an overflow error.
                case "int": case "integer": case "bigint": case "smallint": case "tinyint": decl = type + size; kind = "tsql_int({0})"; break;
                case "float": case "real": decl = type + size; kind = "tsql_num({0})"; break;
                case "bit": decl = "bit"; kind = "tsql_bit({0})"; break;
                case "datetime": case "date": case "smalldatetime": case "datetime2": decl = type; kind = type == "date" ? "tsql_day({0})" : "tsql_date({0})"; break;
                // char and nchar values are stored as given, not padded to their length as SQL
                // Server does.
                case "char": case "varchar": case "nchar": case "nvarchar": case "text": case "ntext": case "sysname": case "uniqueidentifier": case "xml":
                    decl = type + size + " COLLATE TSQL"; break;
                default: decl = type + size; break;
            }
            var rest = new List<string>();
            while (k < item.Count)
            {
                var x = item[k];
                // Seed and increment are skipped; values come from AUTOINCREMENT, one above the
                // highest used.
                if (x.Is("IDENTITY")) { identity = true; k++; if (k < item.Count && item[k].IsOp("(")) k = Rewriter.Match(item, k) + 1; continue; }
                if (x.Is("CONSTRAINT")) { k += 2; continue; }
                if (x.Is("COLLATE")) { k += 2; continue; }
                if (x.Is("ROWGUIDCOL") || x.Is("SPARSE") || x.Is("CLUSTERED") || x.Is("NONCLUSTERED")) { k++; continue; }
                if (x.Is("REFERENCES"))
                {
                    k += 2;
                    if (k < item.Count && item[k].IsOp("(")) k = Rewriter.Match(item, k) + 1;
                    while (k < item.Count && (item[k].Is("ON") || item[k].Is("DELETE") || item[k].Is("UPDATE") || item[k].Is("CASCADE") || item[k].Is("NO") || item[k].Is("ACTION") || item[k].Is("SET"))) k++;
                    continue;
                }
                if (x.Is("CHECK")) { k = Rewriter.Match(item, k + 1) + 1; continue; }
                if (x.Is("DEFAULT"))
                {
                    k++;
                    var e = new List<Tok>();
                    int depth = 0;
                    while (k < item.Count && !(depth == 0 && ColumnConstraints.Any(c => item[k].Is(c))))
                    {
                        if (item[k].IsOp("(")) depth++; else if (item[k].IsOp(")")) depth--;
                        e.Add(item[k++]);
                    }
                    rest.Add("DEFAULT (" + Render(e) + ")");
                    continue;
                }
                if (x.Is("PRIMARY")) { rest.Add("PRIMARY KEY"); k += 2; continue; }
                rest.Add(x.ToString());
                k++;
            }
            if (identity) return "\"" + name + "\" INTEGER PRIMARY KEY AUTOINCREMENT";
            return "\"" + name + "\" " + decl + (rest.Count > 0 ? " " + string.Join(" ", rest) : "");
        }
    }

    /// <summary>Dates: read as SQL Server reads them (us_english: month first), stored so they sort.</summary>
    static class Dates
    {
        static readonly Regex Us = new Regex(@"^\s*(\d{1,2})[/.-](\d{1,2})[/.-](\d{4})(?:\s+(\d{1,2}):(\d{2})(?::(\d{2})(?:\.(\d{1,7}))?)?\s*([AaPp][Mm])?)?\s*$");
        static readonly Regex Iso = new Regex(@"^\s*(\d{4})-(\d{1,2})-(\d{1,2})(?:[ T](\d{1,2}):(\d{2})(?::(\d{2})(?:\.(\d{1,7}))?)?)?\s*$");
        static readonly Regex Compact = new Regex(@"^\s*(\d{4})(\d{2})(\d{2})\s*$");

        public static string Store(DateTime d) =>
            d.ToString(d.Millisecond == 0 ? "yyyy-MM-dd HH:mm:ss" : "yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);

        /// <summary>A string that reads as a date becomes the stored form; anything else stays.</summary>
        public static string Literal(string s) =>
            (Us.IsMatch(s) || Iso.IsMatch(s)) && TryParse(s, 0, out var d) ? Store(d) : s;

        public static bool TryParse(string s, int style, out DateTime d)
        {
            d = default;
            var m = Us.Match(s);
            bool dayFirst = style == 103 || style == 104 || style == 105 || style == 131;
            int y, mo, da;
            if (m.Success) { int a = int.Parse(m.Groups[1].Value), b = int.Parse(m.Groups[2].Value); mo = dayFirst ? b : a; da = dayFirst ? a : b; y = int.Parse(m.Groups[3].Value); }
            else if ((m = Iso.Match(s)).Success || (m = Compact.Match(s)).Success) { y = int.Parse(m.Groups[1].Value); mo = int.Parse(m.Groups[2].Value); da = int.Parse(m.Groups[3].Value); }
            else if (s.Trim() == "") { d = new DateTime(1900, 1, 1); return true; }
            else return DateTime.TryParse(s, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.None, out d);
            if (mo < 1 || mo > 12 || da < 1 || da > DateTime.DaysInMonth(Math.Max(1, Math.Min(9999, y)), mo)) return false;
            int h = m.Groups[4].Success ? int.Parse(m.Groups[4].Value) : 0, mi = m.Groups[5].Success ? int.Parse(m.Groups[5].Value) : 0;
            int se = m.Groups[6].Success ? int.Parse(m.Groups[6].Value) : 0;
            double frac = m.Groups[7].Success ? double.Parse("0." + m.Groups[7].Value, CultureInfo.InvariantCulture) : 0;
            if (m.Groups.Count > 8 && m.Groups[8].Success)
            {
                bool pm = m.Groups[8].Value.StartsWith("p", StringComparison.OrdinalIgnoreCase);
                if (h == 12) h = 0;
                if (pm) h += 12;
            }
            if (h > 23 || mi > 59 || se > 59) return false;
            d = new DateTime(y, mo, da, h, mi, se).AddMilliseconds(Math.Round(frac * 1000));
            return true;
        }

        public static DateTime Parse(string s, int style) =>
            TryParse(s, style, out var d) ? d : throw new TSqlError(241, "Conversion failed when converting date and/or time from character string.");
    }

    /// <summary>SQL Server functions and conversions for SQLite, and the TSQL collation.</summary>
    static class Functions
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        public static string Str(double d) => d.ToString(Math.Abs(d) >= 1e15 ? "R" : "0.############", Inv);

        static Exception Fail(int number, string message) => new Exception(number + "|" + message);

        static DateTime? Date(object v, int style = 0)
        {
            switch (v)
            {
                case null: case DBNull _: return null;
                case string s: return Dates.TryParse(s, style, out var d) ? d : throw Fail(241, "Conversion failed when converting date and/or time from character string.");
                case long l: return new DateTime(1900, 1, 1).AddDays(l);
                case double f: return new DateTime(1900, 1, 1).AddDays(f);
                default: throw Fail(241, "Conversion failed when converting to date and/or time.");
            }
        }

        static object Stored(DateTime? d) => d == null ? null : Dates.Store(d.Value);

        public static void Register(SqliteConnection c)
        {
            // Ignores case and trailing spaces as SQL Server's default collation does, but orders
            // by code point, so punctuation and non-ASCII letters can sort differently.
            c.CreateCollation("TSQL", (a, b) => string.Compare(a.TrimEnd(' '), b.TrimEnd(' '), StringComparison.OrdinalIgnoreCase));
            c.CreateFunction("tsql_date", (object v) => Stored(Date(v)));
            c.CreateFunction("tsql_date", (object v, long style) => Stored(Date(v, (int)style)));
            c.CreateFunction("tsql_day", (object v) => Stored(Date(v)?.Date));
            c.CreateFunction("tsql_day", (object v, long style) => Stored(Date(v, (int)style)?.Date));
            c.CreateFunction("tsql_str", (object v) => v is double d ? Str(d) : v is DBNull ? null : v is byte[] b ? System.Text.Encoding.UTF8.GetString(b) : Convert.ToString(v, Inv));
            c.CreateFunction("tsql_fmt", (object v, long style) =>
            {
                if (v is DBNull || v == null) return null;
                if (!(v is string s) || !Dates.TryParse(s, 0, out var d)) return v is double f ? Str(f) : Convert.ToString(v, Inv);
                string f2 = style switch
                {
                    1 => "MM/dd/yy", 101 => "MM/dd/yyyy", 3 => "dd/MM/yy", 103 => "dd/MM/yyyy", 104 => "dd.MM.yyyy", 105 => "dd-MM-yyyy",
                    106 => "dd MMM yyyy", 108 => "HH:mm:ss", 110 => "MM-dd-yyyy", 111 => "yyyy/MM/dd", 112 => "yyyyMMdd",
                    120 => "yyyy-MM-dd HH:mm:ss", 121 => "yyyy-MM-dd HH:mm:ss.fff", 23 => "yyyy-MM-dd", _ => "MMM d yyyy h:mmtt",
                };
                return d.ToString(f2, Inv);
            });
            c.CreateFunction("tsql_num", (object v) => Number(v));
            c.CreateFunction("tsql_int", (object v) => Number(v) is double d ? (long)Math.Truncate(d) : Number(v));
            c.CreateFunction("tsql_dec", (object v, long scale) =>
                Number(v) is object n && !(n is DBNull) ? (object)(double)Math.Round(Convert.ToDecimal(n, Inv), (int)scale, MidpointRounding.AwayFromZero) : null);
            c.CreateFunction("tsql_bit", (object v) =>
            {
                switch (v)
                {
                    case DBNull _: case null: return null;
                    case long l: return l != 0 ? 1L : 0L;
                    case double d: return d != 0 ? 1L : 0L;
                    case string s:
                        s = s.Trim();
                        if (s.Equals("true", StringComparison.OrdinalIgnoreCase)) return 1L;
                        if (s.Equals("false", StringComparison.OrdinalIgnoreCase) || s == "") return 0L;
                        if (double.TryParse(s, NumberStyles.Float, Inv, out double n)) return n != 0 ? 1L : 0L;
                        throw Fail(245, "Conversion failed when converting the varchar value '" + s + "' to data type bit.");
                    default: return (object)1L;
                }
            });
            c.CreateFunction("tsql_dateadd", (string part, double n, object v) =>
            {
                var d = Date(v);
                if (d == null) return null;
                int i = (int)n;
                var r = Part(part) switch
                {
                    "year" => d.Value.AddYears(i), "quarter" => d.Value.AddMonths(3 * i), "month" => d.Value.AddMonths(i),
                    "week" => d.Value.AddDays(7 * i), "hour" => d.Value.AddHours(i), "minute" => d.Value.AddMinutes(i),
                    "second" => d.Value.AddSeconds(i), "millisecond" => d.Value.AddMilliseconds(i), _ => d.Value.AddDays(i),
                };
                return Stored(r);
            });
            c.CreateFunction("tsql_datediff", (string part, object a, object b) =>
            {
                var x = Date(a); var y = Date(b);
                if (x == null || y == null) return null;
                DateTime p = x.Value, q = y.Value;
                return (object)(long)(Part(part) switch
                {
                    "year" => q.Year - p.Year,
                    "quarter" => (q.Year - p.Year) * 4 + (q.Month - 1) / 3 - (p.Month - 1) / 3,
                    "month" => (q.Year - p.Year) * 12 + q.Month - p.Month,
                    "week" => ((q.Date - p.Date).Days + (int)p.DayOfWeek - (int)q.DayOfWeek) / 7,
                    "hour" => (long)(Trunc(q, TimeSpan.TicksPerHour) - Trunc(p, TimeSpan.TicksPerHour)).TotalHours,
                    "minute" => (long)(Trunc(q, TimeSpan.TicksPerMinute) - Trunc(p, TimeSpan.TicksPerMinute)).TotalMinutes,
                    "second" => (long)(Trunc(q, TimeSpan.TicksPerSecond) - Trunc(p, TimeSpan.TicksPerSecond)).TotalSeconds,
                    _ => (q.Date - p.Date).Days,
                });
            });
            c.CreateFunction("tsql_datepart", (string part, object v) =>
            {
                var d = Date(v);
                if (d == null) return null;
                var x = d.Value;
                return (object)(long)(Part(part) switch
                {
                    "year" => x.Year, "quarter" => (x.Month + 2) / 3, "month" => x.Month, "hour" => x.Hour, "minute" => x.Minute,
                    "second" => x.Second, "weekday" => (int)x.DayOfWeek + 1, "dayofyear" => x.DayOfYear, _ => x.Day,
                });
            });
        }

        /// <summary>A value stored in a number column: text is read as SQL Server reads it ('' is 0).</summary>
        static object Number(object v)
        {
            if (!(v is string s)) return v is DBNull ? null : v;
            s = s.Trim();
            if (s == "") return 0L;
            if (long.TryParse(s, NumberStyles.Integer, Inv, out long l)) return l;
            if (double.TryParse(s, NumberStyles.Float, Inv, out double d)) return d;
            throw Fail(245, "Conversion failed when converting the varchar value '" + s + "' to a number.");
        }

        static DateTime Trunc(DateTime d, long unit) => new DateTime(d.Ticks / unit * unit);

        /// <summary>
        /// An unknown part name falls to day instead of raising an error as SQL Server does.
        /// </summary>
        static string Part(string p) => p.ToLowerInvariant() switch
        {
            "yy" or "yyyy" or "year" => "year", "qq" or "q" or "quarter" => "quarter", "mm" or "m" or "month" => "month",
            "wk" or "ww" or "week" => "week", "hh" or "hour" => "hour", "mi" or "n" or "minute" => "minute",
            "ss" or "s" or "second" => "second", "ms" or "millisecond" => "millisecond", "dw" or "w" or "weekday" => "weekday",
            "dy" or "y" or "dayofyear" => "dayofyear", _ => "day",
        };
    }
}
