// Stand-in for SQL Server used by the C# point of sale here: the T-SQL side. A catalog is a
// SQLite file; T-SQL statements are rewritten for SQLite (ISNULL, CONVERT/CAST, [names], TOP n,
// GETDATE(), dates written MM/dd/yyyy, + on strings, INSERT skipping the identity column,
// @@IDENTITY), and stored procedures run statement by statement (parameters with defaults,
// IF/ELSE, WHILE, BEGIN/END, DECLARE, SET, SELECT @v = ..., RETURN, EXEC). Result columns carry
// the SQL Server type of the declared column, or of their values for expressions.
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;
using SQLitePCL;

namespace SqlServerStandIn
{
    /// <summary>
    /// Runs T-SQL against a SQLite catalog. Lexer turns text into tokens, Parser groups them into
    /// control-flow statements, and Catalog runs those statements, sending each plain statement
    /// through Rewriter to SQLite with variables from a shared Scope bound by name. Procedures are
    /// kept as source text and lexed and parsed again on every call. Where SQL Server keeps
    /// transactions, messages, output parameters or exact types, this code often does less, as the
    /// comments below note.
    /// </summary>
    enum K { Word, Quoted, Str, Num, Var, Op }

    class Tok
    {
        public K Kind;
        public string Text;
        public Tok(K kind, string text) { Kind = kind; Text = text; }
        public bool Is(string word) => Kind == K.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
        public bool IsOp(string op) => Kind == K.Op && Text == op;
        public bool IsName => Kind == K.Word || Kind == K.Quoted;
        public override string ToString() => Kind switch
        {
            K.Str => "'" + Text.Replace("'", "''") + "'",
            K.Quoted => "\"" + Text.Replace("\"", "\"\"") + "\"",
            K.Word when Text.StartsWith("#") => "\"" + Text + "\"",
            _ => Text,
        };
    }

    static class Lexer
    {
        public static List<Tok> Lex(string s)
        {
            var r = new List<Tok>();
            int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2); i = e < 0 ? n : e + 2; continue; }
                if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
                {
                    if (c != '\'') i++;
                    var sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (s[i] == '\'') { if (i + 1 < n && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; }
                        sb.Append(s[i++]);
                    }
                    r.Add(new Tok(K.Str, sb.ToString()));
                    continue;
                }
                if (c == '[' || c == '"')
                {
                    char close = c == '[' ? ']' : '"';
                    var sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (s[i] == close) { if (i + 1 < n && s[i + 1] == close) { sb.Append(close); i += 2; continue; } i++; break; }
                        sb.Append(s[i++]);
                    }
                    r.Add(new Tok(K.Quoted, sb.ToString()));
                    continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    int st = i;
                    if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X')) { i += 2; while (i < n && Uri.IsHexDigit(s[i])) i++; }
                    else
                    {
                        while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                        if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+'))
                        { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                    }
                    r.Add(new Tok(K.Num, s.Substring(st, i - st)));
                    continue;
                }
                if (c == '@' || char.IsLetter(c) || c == '_' || c == '#')
                {
                    int st = i;
                    i++;
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '@' || s[i] == '#' || s[i] == '$')) i++;
                    string w = s.Substring(st, i - st);
                    r.Add(new Tok(c == '@' ? K.Var : K.Word, w));
                    continue;
                }
                string two = i + 1 < n ? s.Substring(i, 2) : "";
                if (two == "<=" || two == ">=" || two == "<>" || two == "!=" || two == "||" || two == "+=" || two == "-=" || two == "!<" || two == "!>")
                {
                    r.Add(new Tok(K.Op, two == "!<" ? ">=" : two == "!>" ? "<=" : two)); i += 2; continue;
                }
                r.Add(new Tok(K.Op, c.ToString()));
                i++;
            }
            return r;
        }

        public static string Render(IEnumerable<Tok> t) => string.Join(" ", t);

        /// <summary>Tokens from text pieces and token lists, to build rewritten SQL.</summary>
        public static List<Tok> L(params object[] parts)
        {
            var r = new List<Tok>();
            foreach (var p in parts)
                if (p is string s) r.AddRange(Lex(s));
                else if (p is Tok t) r.Add(t);
                else r.AddRange((IEnumerable<Tok>)p);
            return r;
        }
    }

    // ---- statements ------------------------------------------------------------------------

    abstract class Stmt { }
    class Block : Stmt { public List<Stmt> Body = new List<Stmt>(); }
    class IfStmt : Stmt { public List<Tok> Cond; public Stmt Then, Else; }
    class WhileStmt : Stmt { public List<Tok> Cond; public Stmt Body; }
    class DeclareStmt : Stmt { public List<(string name, string type, List<Tok> init)> Vars = new List<(string, string, List<Tok>)>(); }
    class SetVarStmt : Stmt { public string Name; public List<Tok> Expr; }
    class SetOptionStmt : Stmt { public string Option, Value; }
    class ReturnStmt : Stmt { public List<Tok> Expr; }
    class ExecStmt : Stmt { public string Proc; public List<List<Tok>> Args = new List<List<Tok>>(); }
    class CreateProcStmt : Stmt { public string Name; }
    class SqlStmt : Stmt { public List<Tok> Toks; }
    class NopStmt : Stmt { }

    class Parser
    {
        static readonly HashSet<string> Starters = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT", "INSERT", "UPDATE", "DELETE", "IF", "ELSE", "WHILE", "BEGIN", "END", "DECLARE", "SET",
            "RETURN", "EXEC", "EXECUTE", "PRINT", "COMMIT", "ROLLBACK", "CREATE", "ALTER", "DROP", "TRUNCATE", "USE",
        };

        readonly List<Tok> t;
        int p;
        public Parser(List<Tok> tokens) { t = tokens; }

        Tok Peek(int o = 0) => p + o < t.Count ? t[p + o] : null;
        bool At(string word, int o = 0) => Peek(o)?.Is(word) == true;
        void SkipSemis() { while (Peek()?.IsOp(";") == true) p++; }
        static bool IsStarter(Tok x) => x != null && x.Kind == K.Word && Starters.Contains(x.Text);

        public List<Stmt> ParseAll()
        {
            var l = new List<Stmt>();
            SkipSemis();
            while (p < t.Count) { l.Add(Statement()); SkipSemis(); }
            return l;
        }

        public static string TypeText(List<Tok> type) => string.Concat(type.Select(x => x.Text)).ToLowerInvariant();

        Stmt Statement()
        {
            SkipSemis();
            var k = Peek() ?? throw new TSqlError(102, "Incorrect syntax near the end of the batch.");
            if (k.Is("BEGIN"))
            {
                // BEGIN TRAN does nothing here, and neither do COMMIT or ROLLBACK below, so a
                // ROLLBACK keeps every change already made, unlike SQL Server, which undoes them.
                if (At("TRAN", 1) || At("TRANSACTION", 1)) { p += 2; SkipName(); return new NopStmt(); }
                p++;
                var b = new Block();
                while (true)
                {
                    SkipSemis();
                    if (Peek() == null) throw new TSqlError(102, "Incorrect syntax: BEGIN without END.");
                    if (At("END")) { p++; break; }
                    b.Body.Add(Statement());
                }
                return b;
            }
            if (k.Is("IF"))
            {
                p++;
                var s = new IfStmt { Cond = Collect(false, false) };
                s.Then = Statement();
                SkipSemis();
                if (At("ELSE")) { p++; s.Else = Statement(); }
                return s;
            }
            if (k.Is("WHILE")) { p++; var w = new WhileStmt { Cond = Collect(false, false) }; w.Body = Statement(); return w; }
            if (k.Is("DECLARE"))
            {
                p++;
                var d = new DeclareStmt();
                while (true)
                {
                    string name = t[p++].Text;
                    if (At("AS")) p++;
                    var type = new List<Tok> { t[p++] };
                    if (Peek()?.IsOp("(") == true) while (true) { var x = t[p++]; type.Add(x); if (x.IsOp(")")) break; }
                    List<Tok> init = null;
                    if (Peek()?.IsOp("=") == true) { p++; init = Collect(false, true); }
                    d.Vars.Add((name, TypeText(type), init));
                    if (Peek()?.IsOp(",") == true) { p++; continue; }
                    break;
                }
                return d;
            }
            if (k.Is("SET"))
            {
                if (Peek(1)?.Kind == K.Var)
                {
                    string name = t[p + 1].Text;
                    string op = t[p + 2].Text;
                    p += 3;
                    var e = Collect(false, false);
                    if (op.Length == 2) e = Lexer.L(new Tok(K.Var, name), op.Substring(0, 1), "(", e, ")");
                    return new SetVarStmt { Name = name, Expr = e };
                }
                p++;
                string option = t[p++].Text;
                string value = p < t.Count && !IsStarter(Peek()) ? t[p++].Text : "";
                return new SetOptionStmt { Option = option, Value = value };
            }
            if (k.Is("RETURN"))
            {
                p++;
                bool bare = Peek() == null || Peek().IsOp(";") || (IsStarter(Peek()) && !At("SELECT"));
                return new ReturnStmt { Expr = bare ? null : Collect(false, false) };
            }
            if (k.Is("EXEC") || k.Is("EXECUTE"))
            {
                p++;
                var ex = new ExecStmt();
                // The @rc of EXEC @rc = proc is skipped, so it keeps its old value; SQL Server
                // stores the procedure's return status in it.
                if (Peek(1)?.IsOp("=") == true) p += 2; // EXEC @rc = proc
                ex.Proc = t[p++].Text;
                while (Peek()?.IsOp(".") == true) { p++; ex.Proc = t[p++].Text; }
                while (Peek() != null && !Peek().IsOp(";") && !IsStarter(Peek()))
                {
                    ex.Args.Add(Collect(false, true));
                    if (Peek()?.IsOp(",") == true) p++;
                }
                return ex;
            }
            if (k.Is("COMMIT") || k.Is("ROLLBACK"))
            {
                p++;
                if (At("TRAN") || At("TRANSACTION") || At("WORK")) p++;
                SkipName();
                return new NopStmt();
            }
            // PRINT is parsed, but its expression is never evaluated and no message is produced,
            // while SQL Server sends it to the client as an informational message.
            if (k.Is("PRINT")) { p++; Collect(false, false); return new NopStmt(); }
            // USE and the name after it are skipped, so the catalog stays the same; SQL Server
            // switches the current database.
            if (k.Is("USE")) { p += 2; return new NopStmt(); }
            if ((k.Is("CREATE") || k.Is("ALTER")) && (At("PROC", 1) || At("PROCEDURE", 1)))
            {
                p += 2;
                string name = t[p++].Text;
                while (Peek()?.IsOp(".") == true) { p++; name = t[p++].Text; }
                p = t.Count;
                return new CreateProcStmt { Name = name };
            }
            return new SqlStmt { Toks = Collect(true, false) };
        }

        void SkipName() { if (Peek() != null && Peek().IsName && !IsStarter(Peek())) p++; }

        /// <summary>Tokens up to where the next statement starts (T-SQL needs no semicolons).</summary>
        List<Tok> Collect(bool statement, bool stopAtComma)
        {
            var r = new List<Tok>();
            int depth = 0, cases = 0;
            string head = statement ? Peek()?.Text.ToUpperInvariant() : null;
            bool sawSet = false, sawRows = false;
            while (p < t.Count)
            {
                var x = t[p];
                if (depth == 0)
                {
                    if (x.IsOp(";") || (stopAtComma && x.IsOp(","))) break;
                    if (x.IsOp(")")) break;
                    if (r.Count > 0 && IsStarter(x))
                    {
                        string w = x.Text.ToUpperInvariant();
                        var prev = r[r.Count - 1];
                        bool go = ((w == "END" || w == "ELSE") && cases > 0)
                            || (w == "SELECT" && (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT")))
                            || (w == "SELECT" && head == "INSERT" && !sawRows)
                            || (w == "SET" && head == "UPDATE" && !sawSet)
                            || (w == "IF" && (head == "DROP" || head == "CREATE"))
                            || ((w == "DELETE" || w == "UPDATE") && prev.Is("ON"));
                        if (!go) break;
                    }
                }
                if (x.IsOp("(")) depth++;
                else if (x.IsOp(")")) depth--;
                else if (x.Is("CASE")) cases++;
                else if (x.Is("END") && cases > 0) cases--;
                else if (depth == 0 && (x.Is("VALUES") || x.Is("SELECT") || x.Is("DEFAULT"))) sawRows = true;
                else if (depth == 0 && x.Is("SET")) sawSet = true;
                r.Add(x);
                p++;
            }
            return r;
        }
    }

    // ---- catalogs ---------------------------------------------------------------------------

    /// <summary>A variable of a batch or procedure: its declared type (null = as given) and value.</summary>
    class Var { public string Type; public object Value; public Var(string type, object value) { Type = type; Value = value; } }

    class Scope
    {
        public Dictionary<string, Var> Vars = new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);
        public bool NoCount;
        public List<Outcome> Out;
        public int? Returned;
    }

    class Catalog : IDisposable
    {
        static readonly object createLock = new object();
        readonly SqliteConnection conn;
        readonly sqlite3 db;
        readonly Dictionary<string, string> identity = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        Catalog(string path)
        {
            conn = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, Pooling = false }.ToString());
            conn.Open();
            db = conn.Handle;
            raw.sqlite3_busy_timeout(db, 30000);
            Functions.Register(conn);
        }

        public void Dispose() => conn.Dispose();

        public static Catalog Open(string name)
        {
            // master opens as an empty in-memory database, so it has none of SQL Server's system
            // objects and loses anything written to it when it is closed.
            if (name.Equals("master", StringComparison.OrdinalIgnoreCase)) return new Catalog(":memory:");
            string path = Path.Combine(Program.DataDir, name + ".db");
            lock (createLock)
            {
                // A catalog with no file is built from the .sql script of the same name in
                // Program.ScriptDir, into a .new file that is moved into place only after the
                // script succeeds; SQL Server would simply fail to open a database that does not
                // exist.
                if (!File.Exists(path))
                {
                    string script = Directory.Exists(Program.ScriptDir)
                        ? Directory.GetFiles(Program.ScriptDir, "*.sql").FirstOrDefault(f => Path.GetFileNameWithoutExtension(f).Equals(name, StringComparison.OrdinalIgnoreCase))
                        : null;
                    if (script == null) throw new TSqlError(4060, "There is no catalog file " + path + " and no script " + name + ".sql.");
                    string temp = path + ".new";
                    File.Delete(temp);
                    using (var c = new Catalog(temp))
                    {
                        c.Exec("PRAGMA journal_mode=WAL");
                        c.Exec("CREATE TABLE __identity(tbl TEXT PRIMARY KEY COLLATE NOCASE, col TEXT)");
                        c.Exec("CREATE TABLE __procedures(name TEXT PRIMARY KEY COLLATE NOCASE, source TEXT)");
                        try { c.RunScript(File.ReadAllText(script)); }
                        catch (TSqlError e) { throw new TSqlError(e.Number, Path.GetFileName(script) + ": " + e.Message); }
                    }
                    File.Move(temp, path);
                    Console.WriteLine("created catalog " + name + " from " + script);
                }
            }
            return new Catalog(path);
        }

        /// <summary>Runs a schema script: batches split on lines holding only GO.</summary>
        void RunScript(string text)
        {
            var batches = Regex.Split(text, @"^\s*GO\s*;?\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase);
            Exec("BEGIN");
            foreach (var b in batches)
            {
                if (b.Trim().Length == 0) continue;
                try { RunBatch(b, null, new List<Outcome>()); }
                catch (TSqlError e) { Exec("ROLLBACK"); throw new TSqlError(e.Number, e.Message + "\n  in batch: " + b.Trim().Substring(0, Math.Min(200, b.Trim().Length))); }
            }
            Exec("COMMIT");
        }

        void Exec(string sql)
        {
            if (raw.sqlite3_exec(db, sql) != raw.SQLITE_OK) throw Error(sql);
        }

        TSqlError Error(string sql)
        {
            string msg = raw.sqlite3_errmsg(db).utf8_to_string();
            var m = Regex.Match(msg, @"^(\d+)\|(.*)$", RegexOptions.Singleline);
            if (m.Success) return new TSqlError(int.Parse(m.Groups[1].Value), m.Groups[2].Value);
            if ((m = Regex.Match(msg, "no such table: (.*)")).Success) return new TSqlError(208, "Invalid object name '" + m.Groups[1].Value + "'.");
            if ((m = Regex.Match(msg, "near \"(.*)\": syntax error")).Success) return new TSqlError(102, "Incorrect syntax near '" + m.Groups[1].Value + "'. (" + sql + ")");
            if ((m = Regex.Match(msg, "ambiguous column name: (.*)")).Success) return new TSqlError(209, "Ambiguous column name '" + m.Groups[1].Value + "'.");
            if ((m = Regex.Match(msg, "has no column named (.*)")).Success) return new TSqlError(207, "Invalid column name '" + m.Groups[1].Value + "'.");
            if (Regex.IsMatch(msg, "has \\d+ columns but \\d+ values were supplied|\\d+ values for \\d+ columns")) return new TSqlError(213, "Column name or number of supplied values does not match table definition.");
            if ((m = Regex.Match(msg, "no such column: (.*)")).Success) return new TSqlError(207, "Invalid column name '" + m.Groups[1].Value + "'.");
            if ((m = Regex.Match(msg, "UNIQUE constraint failed: (.*)")).Success) return new TSqlError(2627, "Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key (" + m.Groups[1].Value + ").");
            if ((m = Regex.Match(msg, "NOT NULL constraint failed: (.*)")).Success) return new TSqlError(515, "Cannot insert the value NULL into column '" + m.Groups[1].Value + "'; column does not allow nulls.");
            // Any SQLite error not matched above comes back as number 102 with SQLite's own text,
            // not the number SQL Server would give.
            return new TSqlError(102, msg + " (SQLite, running: " + sql + ")");
        }

        // ---- batches and procedures ----------------------------------------------------------

        public void RunBatch(string sql, Dictionary<string, object> parameters, List<Outcome> outcomes)
        {
            var scope = new Scope { Out = outcomes };
            if (parameters != null)
                foreach (var kv in parameters) scope.Vars[kv.Key] = new Var(null, kv.Value);
            var toks = Lexer.Lex(sql);
            var stmts = new Parser(toks).ParseAll();
            if (stmts.Count == 1 && stmts[0] is CreateProcStmt cp) { CreateProcedure(cp.Name, sql); return; }
            foreach (var s in stmts) { Run(s, scope); if (scope.Returned != null) break; }
        }

        void CreateProcedure(string name, string source)
        {
            // INSERT OR REPLACE lets CREATE PROCEDURE overwrite an existing procedure without
            // error, while SQL Server rejects CREATE for a name already in use and needs ALTER.
            Run("INSERT OR REPLACE INTO __procedures(name, source) VALUES (@n, @s)",
                new Dictionary<string, object> { ["@n"] = name, ["@s"] = source });
        }

        public int RunProcedure(string name, List<(string name, object value)> args, List<Outcome> outcomes)
        {
            var found = Run("SELECT source FROM __procedures WHERE name = @n", new Dictionary<string, object> { ["@n"] = name });
            if (found.Rows.Count == 0) throw new TSqlError(2812, "Could not find stored procedure '" + name + "'.");
            var toks = Lexer.Lex((string)found.Rows[0][0]);
            // CREATE PROC[EDURE] name [(] @p type [= default] [OUTPUT], ... [)] AS body
            int p = 2;
            while (toks[p + 1].IsOp(".")) p += 2;
            p++;
            var scope = new Scope { Out = outcomes };
            bool paren = toks[p].IsOp("(");
            if (paren) p++;
            var given = args.Where(a => !(a.value is RpcDefault)).ToList();
            int position = 0;
            while (toks[p].Kind == K.Var)
            {
                string pname = toks[p++].Text;
                if (toks[p].Is("AS")) p++;
                var type = new List<Tok> { toks[p++] };
                if (toks[p].IsOp("(")) while (true) { var x = toks[p++]; type.Add(x); if (x.IsOp(")")) break; }
                List<Tok> def = null;
                if (toks[p].IsOp("="))
                {
                    p++;
                    def = new List<Tok>();
                    while (!toks[p].IsOp(",") && !toks[p].Is("AS") && !toks[p].Is("OUTPUT") && !toks[p].Is("OUT") && !(paren && toks[p].IsOp(")"))) def.Add(toks[p++]);
                }
                while (toks[p].Is("OUTPUT") || toks[p].Is("OUT") || toks[p].Is("READONLY")) p++;
                if (toks[p].IsOp(",")) p++;
                string typeText = Parser.TypeText(type);
                int at = given.FindIndex(a => string.Equals(a.name, pname, StringComparison.OrdinalIgnoreCase));
                if (at < 0 && position < given.Count && string.IsNullOrEmpty(given[position].name)) at = position;
                position++;
                object value;
                if (at >= 0) { value = given[at].value; given.RemoveAt(at); if (at < position) position--; }
                else if (def != null) value = Eval(def, scope);
                else throw new TSqlError(201, "Procedure or function '" + name + "' expects parameter '" + pname + "', which was not supplied.");
                scope.Vars[pname] = new Var(typeText, Coerce(value, typeText));
            }
            if (given.Count > 0) throw new TSqlError(8145, given[0].name + " is not a parameter for procedure " + name + ".");
            if (paren && toks[p].IsOp(")")) p++;
            while (toks[p].Is("WITH") || toks[p].Is("RECOMPILE") || toks[p].Is("ENCRYPTION")) p++;
            if (!toks[p].Is("AS")) throw new TSqlError(102, "Incorrect syntax near '" + toks[p].Text + "' in procedure " + name + ".");
            p++;
            foreach (var s in new Parser(toks.GetRange(p, toks.Count - p)).ParseAll())
            {
                Run(s, scope);
                if (scope.Returned != null) break;
            }
            return scope.Returned ?? 0;
        }

        void Run(Stmt s, Scope scope)
        {
            switch (s)
            {
                case Block b:
                    foreach (var x in b.Body) { Run(x, scope); if (scope.Returned != null) return; }
                    break;
                case IfStmt i:
                    if (Truth(i.Cond, scope)) Run(i.Then, scope);
                    else if (i.Else != null) Run(i.Else, scope);
                    break;
                case WhileStmt w:
                    for (int guard = 0; Truth(w.Cond, scope) && scope.Returned == null; guard++)
                    {
                        // After a million passes the loop is stopped with error 50000; SQL Server
                        // sets no such limit.
                        if (guard > 1000000) throw new TSqlError(50000, "WHILE loop does not end.");
                        Run(w.Body, scope);
                    }
                    break;
                case DeclareStmt d:
                    foreach (var v in d.Vars)
                        scope.Vars[v.name] = new Var(v.type, v.init == null ? null : Coerce(Eval(v.init, scope), v.type));
                    break;
                case SetVarStmt sv:
                    if (!scope.Vars.TryGetValue(sv.Name, out var target)) throw new TSqlError(137, "Must declare the scalar variable \"" + sv.Name + "\".");
                    target.Value = Coerce(Eval(sv.Expr, scope), target.Type);
                    break;
                case SetOptionStmt so:
                    // Only NOCOUNT has an effect; every other SET option, such as ROWCOUNT or
                    // XACT_ABORT, is accepted and ignored.
                    if (so.Option.Equals("NOCOUNT", StringComparison.OrdinalIgnoreCase)) scope.NoCount = so.Value.Equals("ON", StringComparison.OrdinalIgnoreCase);
                    break;
                case ReturnStmt r:
                    scope.Returned = r.Expr == null ? 0 : Convert.ToInt32(Eval(r.Expr, scope) ?? 0L);
                    break;
                case ExecStmt e:
                    var args = new List<(string, object)>();
                    foreach (var a in e.Args)
                    {
                        // OUTPUT and OUT are stripped from the arguments, and nothing is copied
                        // back once the call ends, so the caller's variable never gets the output
                        // value it would get in SQL Server.
                        if (a.Count >= 2 && a[0].Kind == K.Var && a[1].IsOp("=")) args.Add((a[0].Text, Eval(a.Skip(2).Where(x => !x.Is("OUTPUT") && !x.Is("OUT")).ToList(), scope)));
                        else args.Add(("", Eval(a.Where(x => !x.Is("OUTPUT") && !x.Is("OUT")).ToList(), scope)));
                    }
                    RunProcedure(e.Proc, args, scope.Out);
                    break;
                case CreateProcStmt c:
                    throw new TSqlError(111, "'CREATE PROCEDURE' must be the first statement in a query batch (" + c.Name + ").");
                case SqlStmt q:
                    RunSql(q.Toks, scope);
                    break;
            }
        }

        bool Truth(List<Tok> cond, Scope scope) =>
            Convert.ToInt64(Eval(Lexer.L("CASE WHEN (", cond, ") THEN 1 ELSE 0 END"), scope) ?? 0L) == 1;

        object Eval(List<Tok> expr, Scope scope)
        {
            var r = Query(Rewriter.Rewrite(Lexer.L("SELECT (", expr, ")"), this, scope), scope);
            return r.Rows.Count == 0 ? null : r.Rows[0][0];
        }

        void RunSql(List<Tok> toks, Scope scope)
        {
            var head = toks[0];
            if (head.Is("CREATE") || head.Is("ALTER") || head.Is("DROP") || head.Is("TRUNCATE"))
            {
                foreach (var sql in Ddl.Translate(toks, this)) Exec(sql);
                identity.Clear();
                return;
            }
            // SELECT @v = expr, ... assigns from the last row instead of returning rows
            int first = 1;
            if (toks.Count > first && (toks[first].Is("DISTINCT") || toks[first].Is("ALL"))) first++;
            if (toks.Count > first && toks[first].Is("TOP")) first += toks[first + 1].IsOp("(") ? 4 : 2;
            if (head.Is("SELECT") && toks.Count > first + 1 && toks[first].Kind == K.Var && toks[first + 1].IsOp("="))
            {
                var names = new List<string>();
                var select = toks.GetRange(0, first);
                int depth = 0;
                bool itemStart = true, inList = true;
                for (int i = first; i < toks.Count; i++)
                {
                    var x = toks[i];
                    if (inList && depth == 0 && itemStart && x.Kind == K.Var && i + 1 < toks.Count && toks[i + 1].IsOp("="))
                    { names.Add(x.Text); i++; itemStart = false; continue; }
                    itemStart = false;
                    if (x.IsOp("(")) depth++;
                    else if (x.IsOp(")")) depth--;
                    else if (depth == 0 && inList && x.IsOp(",")) itemStart = true;
                    else if (depth == 0 && x.Is("FROM")) inList = false;
                    select.Add(x);
                }
                var rs = Query(Rewriter.Rewrite(select, this, scope), scope);
                if (rs.Rows.Count > 0)
                {
                    var row = rs.Rows[rs.Rows.Count - 1];
                    for (int i = 0; i < names.Count; i++)
                    {
                        if (!scope.Vars.TryGetValue(names[i], out var v)) throw new TSqlError(137, "Must declare the scalar variable \"" + names[i] + "\".");
                        v.Value = Coerce(row[i], v.Type);
                    }
                }
                return;
            }
            var rewritten = Rewriter.Rewrite(toks, this, scope);
            var result = Query(rewritten, scope, out long changes);
            ushort cmd = head.Is("INSERT") ? (ushort)0xC3 : head.Is("DELETE") ? (ushort)0xC4 : head.Is("UPDATE") ? (ushort)0xC5 : (ushort)0xC1;
            if (result.Columns.Count > 0)
                scope.Out.Add(new Outcome { Result = Typed(result), Command = 0xC1, Count = scope.NoCount ? -1 : result.Rows.Count });
            else if (!scope.NoCount && cmd != 0xC1)
                scope.Out.Add(new Outcome { Command = cmd, Count = changes });
        }

        /// <summary>The non-identity columns of a table with an identity column, else null.</summary>
        public List<string> InsertColumns(string table)
        {
            if (!identity.TryGetValue(table, out var col))
            {
                var r = Run("SELECT col FROM __identity WHERE tbl = @t", new Dictionary<string, object> { ["@t"] = table });
                identity[table] = col = r.Rows.Count == 0 ? "" : (string)r.Rows[0][0];
            }
            if (col == "") return null;
            var cols = Run("SELECT name FROM pragma_table_info(@t)", new Dictionary<string, object> { ["@t"] = table });
            return cols.Rows.Select(x => (string)x[0]).Where(c => !c.Equals(col, StringComparison.OrdinalIgnoreCase)).ToList();
        }

        public void RecordIdentity(string table, string column) =>
            Run("INSERT OR REPLACE INTO __identity VALUES (@t, @c)", new Dictionary<string, object> { ["@t"] = table, ["@c"] = column });

        // ---- running SQLite statements -----------------------------------------------------

        class RawResult { public List<(string name, string decl)> Columns = new List<(string, string)>(); public List<object[]> Rows = new List<object[]>(); }

        RawResult Run(string sql, Dictionary<string, object> args)
        {
            var scope = new Scope();
            foreach (var kv in args) scope.Vars[kv.Key] = new Var(null, kv.Value);
            return Query(Lexer.Lex(sql), scope);
        }

        RawResult Query(List<Tok> toks, Scope scope) => Query(toks, scope, out _);

        RawResult Query(List<Tok> toks, Scope scope, out long changes)
        {
            string sql = Lexer.Render(toks);
            if (raw.sqlite3_prepare_v2(db, sql, out sqlite3_stmt stmt, out string _) != raw.SQLITE_OK) throw Error(sql);
            using (stmt)
            {
                int pc = raw.sqlite3_bind_parameter_count(stmt);
                for (int i = 1; i <= pc; i++)
                {
                    string name = raw.sqlite3_bind_parameter_name(stmt, i).utf8_to_string();
                    if (!scope.Vars.TryGetValue(name, out var v)) throw new TSqlError(137, "Must declare the scalar variable \"" + name + "\".");
                    Bind(stmt, i, v.Value);
                }
                var r = new RawResult();
                int n = raw.sqlite3_column_count(stmt);
                for (int i = 0; i < n; i++)
                    r.Columns.Add((raw.sqlite3_column_name(stmt, i).utf8_to_string(), raw.sqlite3_column_decltype(stmt, i).utf8_to_string()));
                while (true)
                {
                    int rc = raw.sqlite3_step(stmt);
                    if (rc == raw.SQLITE_DONE) break;
                    if (rc != raw.SQLITE_ROW) throw Error(sql);
                    var row = new object[n];
                    for (int i = 0; i < n; i++)
                    {
                        switch (raw.sqlite3_column_type(stmt, i))
                        {
                            case raw.SQLITE_INTEGER: row[i] = raw.sqlite3_column_int64(stmt, i); break;
                            case raw.SQLITE_FLOAT: row[i] = raw.sqlite3_column_double(stmt, i); break;
                            case raw.SQLITE_TEXT: row[i] = raw.sqlite3_column_text(stmt, i).utf8_to_string(); break;
                            case raw.SQLITE_BLOB: row[i] = raw.sqlite3_column_blob(stmt, i).ToArray(); break;
                            default: row[i] = null; break;
                        }
                    }
                    r.Rows.Add(row);
                }
                changes = raw.sqlite3_changes(db);
                return r;
            }
        }

        static void Bind(sqlite3_stmt stmt, int i, object v)
        {
            switch (v)
            {
                case null: case DBNull _: case RpcDefault _: raw.sqlite3_bind_null(stmt, i); break;
                case long l: raw.sqlite3_bind_int64(stmt, i, l); break;
                case int n: raw.sqlite3_bind_int64(stmt, i, n); break;
                case bool b: raw.sqlite3_bind_int64(stmt, i, b ? 1 : 0); break;
                case double d: raw.sqlite3_bind_double(stmt, i, d); break;
                case decimal m: raw.sqlite3_bind_double(stmt, i, (double)m); break;
                case DateTime t: raw.sqlite3_bind_text(stmt, i, Dates.Store(t)); break;
                case byte[] b: raw.sqlite3_bind_blob(stmt, i, b); break;
                case string s: raw.sqlite3_bind_text(stmt, i, Dates.Literal(s)); break;
                default: raw.sqlite3_bind_text(stmt, i, Convert.ToString(v, CultureInfo.InvariantCulture)); break;
            }
        }

        /// <summary>A variable's value in its declared T-SQL type (null type: kept as given).</summary>
        public static object Coerce(object v, string type)
        {
            if (v == null || v is DBNull || type == null) return v is DBNull ? null : v;
            string t = Regex.Match(type, "^[a-z0-9_]+").Value;
            var inv = CultureInfo.InvariantCulture;
            switch (t)
            {
                // All integer types are held as 64-bit values with no range check. For example,
                // 300 assigned to a tinyint and 5 assigned to a bit are both kept as they are. SQL
                // Server raises an overflow for the first and stores 1 for the second.
                case "int": case "bigint": case "smallint": case "tinyint": case "bit":
                    switch (v)
                    {
                        case long _: return v;
                        case bool b: return b ? 1L : 0L;
                        case double d: return (long)Math.Truncate(d);
                        case decimal m: return (long)Math.Truncate(m);
                        case string s:
                            s = s.Trim();
                            if (s == "") return 0L;
                            if (long.TryParse(s, NumberStyles.Integer, inv, out long l)) return l;
                            if (t == "bit" && bool.TryParse(s, out bool bit)) return bit ? 1L : 0L;
                            throw new TSqlError(245, "Conversion failed when converting the varchar value '" + s + "' to data type " + t + ".");
                        default: return Convert.ToInt64(v);
                    }
                // Decimal, numeric and money values are held as double, so results can carry
                // binary rounding that SQL Server's exact decimals avoid. A blank string also
                // gives 0 here, where SQL Server raises a conversion error for these types.
                case "float": case "real": case "decimal": case "numeric": case "money": case "smallmoney":
                    switch (v)
                    {
                        case string s:
                            s = s.Trim();
                            if (s == "") return 0.0;
                            if (double.TryParse(s, NumberStyles.Float, inv, out double d)) return d;
                            throw new TSqlError(8114, "Error converting data type varchar to " + t + ".");
                        case bool b: return b ? 1.0 : 0.0;
                        case DateTime _: return v;
                        default: return Convert.ToDouble(v, inv);
                    }
                case "datetime": case "date": case "smalldatetime": case "datetime2":
                    var dt = v is DateTime x ? x : Dates.Parse(Convert.ToString(v, inv), 0);
                    return Dates.Store(t == "date" ? dt.Date : dt);
                case "varbinary": case "binary": case "image":
                    return v;
                // Character types keep the whole string. For example, a varchar(5) variable given
                // 'abcdefgh' keeps all eight characters, while SQL Server cuts it to 'abcde'.
                default:
                    return v switch
                    {
                        string s => s,
                        double d => Functions.Str(d),
                        DateTime d2 => Dates.Store(d2),
                        bool b => b ? "1" : "0",
                        _ => Convert.ToString(v, inv),
                    };
            }
        }

        // ---- result types ------------------------------------------------------------------

        static readonly Regex IsoDate = new Regex(@"^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}(\.\d+)?$");

        /// <summary>Gives each column its SQL Server type: the declared column's, else its values'.</summary>
        static ResultSet Typed(RawResult r)
        {
            var rs = new ResultSet();
            for (int c = 0; c < r.Columns.Count; c++)
            {
                var (name, decl) = r.Columns[c];
                var col = decl != null ? FromDeclared(decl) : null;
                var values = r.Rows.Select(x => x[c]).Where(x => x != null).ToList();
                if (col == null)
                {
                    col = new Column();
                    // A column with no declared type is typed by its values, not its expression.
                    // Columns that are all integers or all NULL become int, or bigint once a value
                    // leaves the int range. Text shaped like yyyy-MM-dd HH:mm:ss becomes datetime.
                    // SQL Server types such columns from the expression itself.
                    if (values.Count == 0 || values.All(x => x is long))
                    {
                        col.Type = SqlType.Int;
                        col.Size = values.All(x => x == null || ((long)x >= int.MinValue && (long)x <= int.MaxValue)) ? 4 : 8;
                    }
                    else if (values.All(x => x is long || x is double)) { col.Type = SqlType.Float; col.Size = 8; }
                    else if (values.All(x => x is string s && IsoDate.IsMatch(s))) col.Type = SqlType.DateTime;
                    else if (values.All(x => x is byte[])) { col.Type = SqlType.VarBinary; col.Size = 8000; }
                    else { col.Type = SqlType.NVarChar; col.Size = 4000; }
                }
                col.Name = name;
                rs.Columns.Add(col);
                if (col.Type == SqlType.NVarChar)
                {
                    int longest = values.Select(x => Text(x).Length).DefaultIfEmpty(0).Max();
                    if (col.Size >= 0 && longest > col.Size) col.Size = longest > 4000 ? -1 : 4000;
                }
                if (col.Type == SqlType.VarBinary)
                {
                    int longest = values.Select(x => x is byte[] b ? b.Length : Text(x).Length).DefaultIfEmpty(0).Max();
                    if (col.Size >= 0 && longest > col.Size) col.Size = longest > 8000 ? -1 : 8000;
                }
            }
            foreach (var row in r.Rows)
            {
                var o = new object[row.Length];
                for (int c = 0; c < row.Length; c++) o[c] = Value(rs.Columns[c], row[c]);
                rs.Rows.Add(o);
            }
            return rs;
        }

        static string Text(object v) => v is double d ? Functions.Str(d) : v is byte[] b ? Encoding.UTF8.GetString(b) : Convert.ToString(v, CultureInfo.InvariantCulture);

        static Column FromDeclared(string decl)
        {
            var m = Regex.Match(decl.ToLowerInvariant(), @"^\s*([a-z0-9_]+)[^(]*(?:\(\s*(-?\d+|max)\s*(?:,\s*(\d+))?\s*\))?");
            string t = m.Groups[1].Value;
            int size = m.Groups[2].Success ? (m.Groups[2].Value == "max" ? -1 : int.Parse(m.Groups[2].Value)) : 0;
            int scale = m.Groups[3].Success ? int.Parse(m.Groups[3].Value) : 0;
            switch (t)
            {
                case "int": case "integer": return new Column { Type = SqlType.Int, Size = 4 };
                case "bigint": return new Column { Type = SqlType.Int, Size = 8 };
                case "smallint": return new Column { Type = SqlType.Int, Size = 2 };
                case "tinyint": return new Column { Type = SqlType.Int, Size = 1 };
                case "bit": return new Column { Type = SqlType.Bit };
                case "float": return new Column { Type = SqlType.Float, Size = 8 };
                case "real": return new Column { Type = SqlType.Float, Size = 4 };
                case "decimal": case "numeric": return new Column { Type = SqlType.Decimal, Precision = (byte)(size > 0 ? size : 18), Scale = (byte)scale };
                case "money": return new Column { Type = SqlType.Decimal, Precision = 19, Scale = 4 };
                case "smallmoney": return new Column { Type = SqlType.Decimal, Precision = 10, Scale = 4 };
                // date, smalldatetime and datetime2 are all reported as datetime, and varchar,
                // char, text, xml and uniqueidentifier below are all reported as nvarchar, so a
                // client never sees SQL Server's distinct types.
                case "datetime": case "date": case "smalldatetime": case "datetime2": return new Column { Type = SqlType.DateTime };
                case "char": case "nchar": return new Column { Type = SqlType.NVarChar, Size = size > 0 ? size : 1, Pad = true };
                case "varchar": case "nvarchar": return new Column { Type = SqlType.NVarChar, Size = size == 0 ? 1 : size };
                case "text": case "ntext": case "sysname": case "uniqueidentifier": case "xml": return new Column { Type = SqlType.NVarChar, Size = -1 };
                case "varbinary": case "binary": case "image": return new Column { Type = SqlType.VarBinary, Size = size == 0 ? -1 : size };
                default: return null;
            }
        }

        static object Value(Column c, object v)
        {
            if (v == null) return null;
            var inv = CultureInfo.InvariantCulture;
            switch (c.Type)
            {
                case SqlType.Int:
                    if (v is long) return v;
                    if (v is double d) return (long)Math.Truncate(d);
                    // Text that is not a number gives NULL here rather than the conversion error
                    // SQL Server raises; the DateTime case below does the same for text that will
                    // not parse.
                    if (v is string s) { s = s.Trim(); if (s == "") return 0L; if (long.TryParse(s, out long l)) return l; if (double.TryParse(s, NumberStyles.Float, inv, out d)) return (long)d; }
                    return null;
                case SqlType.Float:
                    if (v is long || v is double) return Convert.ToDouble(v);
                    return double.TryParse(((string)Text(v)).Trim(), NumberStyles.Float, inv, out double f) ? f : (object)(Text(v).Trim() == "" ? 0.0 : null);
                case SqlType.Decimal:
                    if (v is long || v is double) return Convert.ToDecimal(v);
                    return decimal.TryParse(Text(v).Trim(), NumberStyles.Float, inv, out decimal m) ? m : (object)(Text(v).Trim() == "" ? 0m : null);
                case SqlType.Bit:
                    if (v is long || v is double) return Convert.ToDouble(v) != 0;
                    var bs = Text(v).Trim();
                    return bs == "1" || bs.Equals("true", StringComparison.OrdinalIgnoreCase);
                case SqlType.DateTime:
                    try { return Dates.Parse(Text(v), 0); } catch (TSqlError) { return null; }
                case SqlType.VarBinary:
                    return v is byte[] ? v : Encoding.UTF8.GetBytes(Text(v));
                default:
                    return Text(v);
            }
        }
    }

    /// <summary>An RPC parameter sent with no value (SqlParameter.Value null): the procedure's default applies.</summary>
    class RpcDefault { public static readonly RpcDefault Value = new RpcDefault(); }
}
