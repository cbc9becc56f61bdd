// Stands in for SQL Server: reads T-SQL batches and translates the statements to PostgreSQL.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace SqlServerStandIn
{
    public enum K { Word, Ident, Str, Num, Hex, Var, Sys, Op, LP, RP, Comma, Semi, Dot }

    public class Tok
    {
        public K K; public string T; public int Pos, End;
        public string U => K == K.Word ? T.ToUpperInvariant() : "";
        public bool Is(params string[] words) => K == K.Word && words.Contains(U);
        public bool IsName => K == K.Word || K == K.Ident;
        public override string ToString() => T;
    }

    /// <summary>One T-SQL statement: Kind says what the session does with it.</summary>
    public class Stmt
    {
        public string Kind; public List<Tok> T = new List<Tok>(); public List<Stmt> Kids = new List<Stmt>();
        public List<Item> Items = new List<Item>(); public string Name, Text, Def;
    }

    public class Item { public string Name; public List<Tok> Type, Expr; public bool Out; }

    public static class TSql
    {
        public static List<Tok> Lex(string s)
        {
            var r = new List<Tok>(); int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i]; int st = i;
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
                    } while (i < n && depth > 0);
                    continue;
                }
                K k; string t;
                if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
                {
                    if (c != '\'') i++;
                    t = Quoted(s, ref i, '\'', '\''); k = K.Str;
                }
                else if (c == '[') { t = Quoted(s, ref i, '[', ']'); k = K.Ident; }
                else if (c == '"') { t = Quoted(s, ref i, '"', '"'); k = K.Ident; }
                else if (c == '@')
                {
                    k = i + 1 < n && s[i + 1] == '@' ? K.Sys : K.Var; i += k == K.Sys ? 2 : 1;
                    while (i < n && IsWordChar(s[i])) i++;
                    t = s.Substring(st + (k == K.Sys ? 2 : 1), i - st - (k == K.Sys ? 2 : 1)).ToLowerInvariant();
                }
                else if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X'))
                {
                    i += 2; while (i < n && Uri.IsHexDigit(s[i])) i++;
                    k = K.Hex; t = s.Substring(st + 2, i - st - 2);
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+')) { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                    k = K.Num; t = s.Substring(st, i - st);
                }
                else if (char.IsLetter(c) || c == '_' || c == '#')
                {
                    while (i < n && IsWordChar(s[i])) i++;
                    k = K.Word; t = s.Substring(st, i - st);
                }
                else
                {
                    i++;
                    switch (c)
                    {
                        case '(': k = K.LP; break;
                        case ')': k = K.RP; break;
                        case ',': k = K.Comma; break;
                        case ';': k = K.Semi; break;
                        case '.': k = K.Dot; break;
                        default:
                            k = K.Op;
                            if (i < n && ("<>!".IndexOf(c) >= 0 && "=<>".IndexOf(s[i]) >= 0 || "+-*/%&|^".IndexOf(c) >= 0 && s[i] == '=')) i++;
                            break;
                    }
                    t = s.Substring(st, i - st);
                }
                r.Add(new Tok { K = k, T = t, Pos = st, End = i });
            }
            return r;
        }

        static bool IsWordChar(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '#' || c == '$' || c == '@';

        static string Quoted(string s, ref int i, char open, char close)
        {
            var sb = new StringBuilder(); i++;
            while (i < s.Length)
            {
                if (s[i] == close) { if (i + 1 < s.Length && s[i + 1] == close) { sb.Append(close); i += 2; continue; } i++; return sb.ToString(); }
                sb.Append(s[i++]);
            }
            throw new TSqlException(105, "Unclosed quotation mark after the character string '" + sb + "'.");
        }

        // ---------------------------------------------------------------- statements

        static readonly HashSet<string> Starters = new HashSet<string>(StringComparer.OrdinalIgnoreCase) {
            "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "ALTER", "DROP", "DECLARE", "SET", "IF", "ELSE", "WHILE", "BEGIN", "END",
            "EXEC", "EXECUTE", "USE", "PRINT", "RETURN", "TRUNCATE", "GRANT", "DENY", "REVOKE", "COMMIT", "ROLLBACK", "RAISERROR",
            "THROW", "BREAK", "CONTINUE", "GO", "BACKUP", "RESTORE", "DBCC", "SAVE", "MERGE" };

        public class Parser
        {
            readonly List<Tok> t; int i; public readonly string Src;
            public Parser(string src) { Src = src; t = Lex(src); }
            Tok P(int o = 0) => i + o < t.Count ? t[i + o] : null;
            bool AtWord(params string[] w) => P() != null && P().Is(w);

            public List<Stmt> All()
            {
                var r = new List<Stmt>();
                while (true) { var s = Next(); if (s == null) break; r.Add(s); }
                return r;
            }

            Stmt Next()
            {
                while (P() != null && (P().K == K.Semi || P().Is("GO"))) i++;
                if (P() == null) return null;
                if (P().K == K.RP) throw new TSqlException(102, "Incorrect syntax near ')'.");
                var f = P(); var s = new Stmt();
                if (i == 0 && f.K == K.Word && !Starters.Contains(f.T) && !f.Is("WITH")) { s.Kind = "exec"; s.Name = NameText(); ExecArgs(s); return s; } // a procedure call opening a batch needs no EXEC
                switch (f.U)
                {
                    case "BEGIN":
                        if (P(1) != null && P(1).Is("TRAN", "TRANSACTION", "DISTRIBUTED")) { s.Kind = "begintran"; i += 2; if (AtWord("TRAN", "TRANSACTION")) i++; SkipName(); return s; }
                        if (P(1) != null && P(1).Is("TRY", "CATCH")) throw new TSqlException(102, "TRY/CATCH blocks are not supported by this server.");
                        i++; s.Kind = "block";
                        while (P() != null && !AtWord("END")) { var k = Next(); if (k == null) break; s.Kids.Add(k); }
                        i++; return s;
                    case "IF":
                        i++; s.Kind = "if"; s.T = Expr(); s.Kids.Add(Next() ?? new Stmt { Kind = "block" });
                        while (P() != null && P().K == K.Semi) i++;
                        if (AtWord("ELSE")) { i++; s.Kids.Add(Next() ?? new Stmt { Kind = "block" }); }
                        return s;
                    case "WHILE":
                        i++; s.Kind = "while"; s.T = Expr(); s.Kids.Add(Next() ?? new Stmt { Kind = "block" }); return s;
                    case "DECLARE":
                        i++; s.Kind = "declare";
                        do
                        {
                            if (P()?.K == K.Comma) i++;
                            var it = new Item { Name = P().T }; i++;
                            if (AtWord("AS")) i++;
                            if (AtWord("TABLE", "CURSOR")) throw new TSqlException(102, "Table variables and cursors are not supported by this server.");
                            it.Type = TypeToks();
                            if (P()?.T == "=") { i++; it.Expr = Expr(true); }
                            s.Items.Add(it);
                        } while (P()?.K == K.Comma);
                        return s;
                    case "SET":
                        i++;
                        if (P()?.K == K.Var)
                        {
                            s.Kind = "setvar"; s.Name = P().T; i++; var op = P()?.T ?? "";
                            if (op != "=" && !(P()?.K == K.Op && op.Length == 2 && op[1] == '=')) throw new TSqlException(102, "Incorrect syntax near '" + op + "'.");
                            s.Text = op == "=" ? null : op.Substring(0, 1); i++; s.T = Expr(); return s;
                        }
                        s.Kind = "setopt"; s.T = Rest(); return s;
                    case "SELECT":
                        if (P(1)?.K == K.Var && P(2)?.T == "=") return SelectAssign();
                        break;
                    case "EXEC": case "EXECUTE":
                        i++; s.Kind = "exec";
                        if (P()?.K == K.LP) { s.Kind = "execdyn"; s.T = Rest(); return s; }
                        if (P()?.K == K.Var && P(1)?.T == "=") { s.Text = P().T; i += 2; }
                        s.Name = NameText(); ExecArgs(s); return s;
                    case "USE": i++; s.Kind = "use"; s.Name = P().T; i++; return s;
                    case "PRINT": i++; s.Kind = "print"; s.T = Expr(); return s;
                    case "RETURN": i++; s.Kind = "return"; s.T = Expr(); return s;
                    case "BREAK": case "CONTINUE": i++; s.Kind = f.U.ToLowerInvariant(); return s;
                    case "RAISERROR": case "THROW": i++; s.Kind = f.U.ToLowerInvariant(); s.T = Rest(); return s;
                    case "COMMIT": case "ROLLBACK":
                        i++; s.Kind = f.U.ToLowerInvariant();
                        if (AtWord("TRAN", "TRANSACTION", "WORK")) i++;
                        if (P() != null && (P().K == K.Var || P().IsName && !Starters.Contains(P().T))) { s.Name = P().T; i++; }
                        return s;
                    case "SAVE": i++; if (AtWord("TRAN", "TRANSACTION")) i++; s.Kind = "save"; s.Name = P().T; i++; return s;
                    case "GRANT": case "DENY": case "REVOKE": s.Kind = "ignore"; s.T = Rest(); return s;
                    case "BACKUP": case "RESTORE":
                        // BACKUP DATABASE name TO DISK = 'file' / RESTORE DATABASE name FROM DISK = @file [WITH options, which change nothing here]
                        i++; s.Kind = f.U.ToLowerInvariant(); if (AtWord("DATABASE")) i++; s.Name = NameText();
                        if (AtWord("TO", "FROM")) i++; if (AtWord("DISK")) i++; if (P()?.T == "=") i++;
                        while (P() != null && P().K != K.Semi && !AtWord("WITH") && !(P().K == K.Word && Starters.Contains(P().T))) { s.T.Add(P()); i++; }
                        if (AtWord("WITH")) Rest();
                        return s;
                    case "CREATE": case "ALTER": case "DROP":
                        {
                            int o = 1;
                            if (P(1)?.U == "OR" && P(2)?.U == "ALTER") o = 3;
                            var w = P(o)?.U ?? "";
                            if (w == "PROC" || w == "PROCEDURE")
                            {
                                i += o + 1;
                                if (f.U == "DROP")
                                {
                                    s.Kind = "dropproc"; if (AtWord("IF") && P(1)?.U == "EXISTS") { i += 2; s.Text = "ifexists"; }
                                    s.Name = NameText(); return s;
                                }
                                s.Kind = "createproc"; s.Text = f.U == "CREATE" && o == 1 ? "create" : "replace"; s.Name = NameText();
                                int from = P()?.Pos ?? Src.Length;
                                while (P() != null && !P().Is("GO")) i++;
                                s.Def = Src.Substring(from, (P()?.Pos ?? Src.Length) - from); return s;
                            }
                            if (w == "DATABASE" && f.U == "ALTER" && o == 1)
                            {
                                i += 2; s.Kind = "alterdb"; s.Name = NameText();
                                while (P() != null && P().K != K.Semi && !(P().K == K.Word && Starters.Contains(P().T) && !P().Is("SET", "ROLLBACK"))) { s.T.Add(P()); i++; }
                                return s;
                            }
                            if (w == "LOGIN" || w == "USER" || w == "ROLE" || w == "SCHEMA" && f.U != "DROP" || w == "AUTHORIZATION")
                            { s.Kind = "ignore"; s.T = Rest(); return s; }
                            break;
                        }
                }
                s.Kind = "sql"; s.T = Rest(); return s;
            }

            Stmt SelectAssign()
            {
                var s = new Stmt { Kind = "selassign" }; i++;
                while (true)
                {
                    var it = new Item { Name = P().T }; i += 2; it.Expr = Expr(true, true); s.Items.Add(it);
                    if (P()?.K == K.Comma) { i++; continue; }
                    break;
                }
                s.T = P() != null && P().Is("FROM") ? Rest() : new List<Tok>();
                return s;
            }

            void ExecArgs(Stmt s)
            {
                while (P() != null && !(P().K == K.Word && Starters.Contains(P().T) && !P().Is("DEFAULT")) && P().K != K.Semi)
                {
                    var it = new Item();
                    if (P().K == K.Var && P(1)?.T == "=") { it.Name = P().T; i += 2; }
                    it.Expr = Expr(true);
                    if (it.Expr.Count > 0 && it.Expr[it.Expr.Count - 1].Is("OUT", "OUTPUT")) { it.Out = true; it.Expr.RemoveAt(it.Expr.Count - 1); }
                    s.Items.Add(it);
                    if (P()?.K == K.Comma) i++; else break;
                }
            }

            void SkipName() { if (P() != null && (P().K == K.Var || P().K == K.Ident || P().K == K.Word && !Starters.Contains(P().T))) i++; }

            string NameText()
            {
                if (P() == null || !P().IsName) throw new TSqlException(102, "Name expected.");
                string last = P().T; i++;
                while (P()?.K == K.Dot) { i++; if (P()?.K == K.Dot) continue; last = P().T; i++; }
                return last;
            }

            List<Tok> TypeToks()
            {
                var r = new List<Tok>();
                if (P() == null) return r;
                r.Add(P()); i++;
                if (P()?.K == K.LP) { int d = 0; do { if (P().K == K.LP) d++; else if (P().K == K.RP) d--; r.Add(P()); i++; } while (d > 0 && P() != null); }
                return r;
            }

            /// <summary>Tokens up to the end of the current statement: the next statement keyword at depth 0.</summary>
            List<Tok> Rest() => Expr(false, false, true);

            List<Tok> Expr(bool stopComma = false, bool selectItem = false, bool whole = false)
            {
                var r = new List<Tok>(); int depth = 0, cases = 0; string first = null; bool valuesSeen = false, selectSeen = false, setSeen = false;
                while (P() != null)
                {
                    var k = P();
                    if (k.K == K.LP) depth++;
                    else if (k.K == K.RP) { if (depth == 0) break; depth--; }
                    else if (depth == 0)
                    {
                        if (k.K == K.Semi) break;
                        if (stopComma && k.K == K.Comma) break;
                        if (selectItem && k.Is("FROM", "WHERE", "GROUP", "ORDER", "HAVING", "UNION")) break;
                        if (k.K == K.Word)
                        {
                            var u = k.U; var prev = r.Count > 0 ? r[r.Count - 1] : null; var pu = prev?.U ?? "";
                            if (u == "CASE") cases++;
                            if (u == "END" && cases > 0) { cases--; r.Add(k); i++; continue; }
                            if (u == "ELSE" && cases > 0) { r.Add(k); i++; continue; }
                            // A statement keyword ends the statement, except where it belongs to it (INSERT ... SELECT, UPDATE ... SET, ON DELETE, ...).
                            if (r.Count > 0 && Starters.Contains(u) && !(whole && (
                                u == "SELECT" ? pu == "UNION" || pu == "ALL" || pu == "EXCEPT" || pu == "INTERSECT" || pu == "AS" && (first == "CREATE" || first == "ALTER")
                                    || first == "INSERT" && !valuesSeen && !selectSeen || first == "WITH" && !selectSeen
                                : u == "SET" ? first == "UPDATE" && !setSeen || first == "ALTER"
                                : u == "UPDATE" || u == "DELETE" || u == "INSERT" ? pu == "ON" || pu == "FOR" || prev.K == K.Comma
                                : u == "ALTER" || u == "DROP" || u == "ROLLBACK" ? first == "ALTER"
                                : u == "IF" && prev.IsName && (first == "DROP" || first == "ALTER"))))
                                break;
                            if (first == null) first = u;
                            if (u == "VALUES") valuesSeen = true;
                            if (u == "SELECT" && r.Count > 0) selectSeen = true;
                            if (u == "SET") setSeen = true;
                        }
                    }
                    r.Add(k); i++;
                }
                return r;
            }
        }


        // ---------------------------------------------------------------- translation to PostgreSQL

        static readonly HashSet<string> PgOnlyReserved = new HashSet<string>(StringComparer.OrdinalIgnoreCase) {
            "analyse", "analyze", "array", "asymmetric", "both", "do", "leading", "trailing", "limit", "offset", "only", "placing",
            "returning", "symmetric", "variadic", "window", "lateral", "initially", "deferrable", "freeze", "ilike", "notnull",
            "verbose", "tablesample", "similar", "concurrently", "collation", "isnull", "localtime", "localtimestamp" };

        static readonly HashSet<string> Hints = new HashSet<string>(StringComparer.OrdinalIgnoreCase) {
            "NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "TABLOCK", "TABLOCKX", "READPAST", "PAGLOCK", "XLOCK", "NOWAIT", "READCOMMITTED", "SERIALIZABLE", "REPEATABLEREAD" };

        public static string Ident(string name) => "\"" + name.ToLowerInvariant().Replace("\"", "\"\"") + "\"";
        public static string Lit(string s) => "'" + s.Replace("'", "''") + "'";

        /// <summary>The PostgreSQL type for a T-SQL type (name and optional size).</summary>
        public static string PgType(List<Tok> ty)
        {
            if (ty.Count == 0) throw new TSqlException(102, "Type expected.");
            var name = ty[0].T.ToLowerInvariant();
            var args = ty.Skip(2).Where(x => x.K == K.Num || x.Is("MAX")).Select(x => x.T.ToLowerInvariant()).ToList();
            string a0 = args.Count > 0 ? args[0] : null;
            switch (name)
            {
                case "bit": return "boolean";
                case "tinyint": case "smallint": return "smallint";
                case "int": case "integer": return "integer";
                case "bigint": return "bigint";
                case "float": return a0 != null && int.Parse(a0) <= 24 ? "real" : "double precision";
                case "real": return "real";
                case "decimal": case "numeric": case "dec": return args.Count > 0 ? "numeric(" + string.Join(",", args) + ")" : "numeric(18,0)";
                case "money": return "numeric(19,4)";
                case "smallmoney": return "numeric(10,4)";
                case "char": case "nchar": case "character": return "char(" + (a0 ?? "1") + ")";
                case "varchar": case "nvarchar": case "sysname":
                    return a0 == "max" ? "text" : "varchar(" + (a0 ?? (name == "sysname" ? "128" : "1")) + ")";
                case "text": case "ntext": case "xml": case "sql_variant": return "text";
                case "datetime": case "datetime2": case "smalldatetime": return "timestamp";
                case "date": return "date";
                case "time": return "time";
                case "datetimeoffset": return "timestamptz";
                case "uniqueidentifier": return "uuid";
                case "binary": case "varbinary": case "image": case "rowversion": case "timestamp": return "bytea";
                default: throw new TSqlException(2715, "Column, parameter, or variable: cannot find data type " + ty[0].T + ".");
            }
        }

        public class Translation
        {
            public StringBuilder Sql = new StringBuilder();
            public List<string> Vars = new List<string>();
            public List<string> After = new List<string>();
            public Dictionary<string, string> Names = new Dictionary<string, string>();
            public bool Ddl, IsSelect, CreateDb;
        }

        /// <summary>Translates one plain SQL statement; variables become Npgsql parameters (@p0, @p1, ...).</summary>
        public static Translation Translate(List<Tok> t, Func<string, string> sysVar)
        {
            var tr = new Translation();
            for (int i = 0; i < t.Count; i++)
                if (t[i].IsName && !(i + 1 < t.Count && t[i + 1].K == K.LP) && !tr.Names.ContainsKey(t[i].T.ToLowerInvariant())) tr.Names[t[i].T.ToLowerInvariant()] = t[i].T;
            var w = new Tr(t, tr, sysVar);
            var f = t[0].U; var s = t.Count > 1 ? t[1].U : "";
            if (t.Count < 2) { w.Range(0, t.Count, tr.Sql); return tr; }
            tr.IsSelect = f == "SELECT" || f == "WITH";
            tr.Ddl = f == "CREATE" || f == "ALTER" || f == "DROP";
            if (f == "CREATE" && s == "TABLE") w.CreateTable();
            else if (f == "ALTER" && s == "TABLE") w.AlterTable();
            else if ((f == "CREATE" || f == "DROP" || f == "ALTER") && (s == "INDEX" || s == "UNIQUE" || s == "CLUSTERED" || s == "NONCLUSTERED")) w.Index();
            else if ((f == "CREATE" || f == "DROP") && s == "DATABASE")
            {
                int j = 2; if (f == "DROP" && t.Count > 3 && t[2].U == "IF") j = 4;
                tr.Sql.Append(f + " DATABASE " + (j == 4 ? "IF EXISTS " : "") + Ident(t[j].T)); tr.CreateDb = true;
            }
            else if (f == "ALTER" && s == "VIEW") { tr.Sql.Append("CREATE OR REPLACE VIEW "); w.Range(2, t.Count, tr.Sql); }
            else if (f == "INSERT" && !t[1].Is("INTO")) { tr.Sql.Append("INSERT INTO "); w.Range(1, t.Count, tr.Sql); }
            else if (f == "DELETE" && !t[1].Is("FROM")) { tr.Sql.Append("DELETE FROM "); w.Range(1, t.Count, tr.Sql); }
            else w.Range(0, t.Count, tr.Sql);
            return tr;
        }

        class Tr
        {
            readonly List<Tok> t; readonly Translation tr; readonly Func<string, string> sys;
            bool ddl;
            public Tr(List<Tok> t, Translation tr, Func<string, string> sys) { this.t = t; this.tr = tr; this.sys = sys; }

            int Close(int i) { int d = 0; for (int j = i; j < t.Count; j++) { if (t[j].K == K.LP) d++; else if (t[j].K == K.RP && --d == 0) return j; } throw new TSqlException(102, "Incorrect syntax: missing ')'."); }

            List<(int a, int b)> Split(int a, int b, Func<Tok, bool> at = null)
            {
                var r = new List<(int, int)>(); int d = 0, st = a;
                for (int j = a; j < b; j++)
                {
                    if (t[j].K == K.LP) d++; else if (t[j].K == K.RP) d--;
                    else if (d == 0 && (at == null ? t[j].K == K.Comma : at(t[j]))) { r.Add((st, j)); st = at == null ? j + 1 : j; }
                }
                if (st < b || r.Count > 0) r.Add((st, b));
                return r;
            }

            string Sub(int a, int b) { var sb = new StringBuilder(); Range(a, b, sb); return sb.ToString(); }

            string TableName(ref int i)
            {
                while (i + 1 < t.Count && t[i + 1].K == K.Dot) i += 2;
                var name = t[i].T; i++;
                return name;
            }

            void Note(string table, string col) { if (col != col.ToLowerInvariant()) tr.After.Add("COMMENT ON COLUMN " + Ident(table) + "." + Ident(col) + " IS " + Lit(col)); }
            void NoteTable(string table) { if (table != table.ToLowerInvariant()) tr.After.Add("COMMENT ON TABLE " + Ident(table) + " IS " + Lit(table)); }

            public void CreateTable()
            {
                int i = 2; var table = TableName(ref i); NoteTable(table);
                if (t[i].K != K.LP) throw new TSqlException(102, "Incorrect syntax near '" + t[i].T + "'.");
                int e = Close(i); ddl = true;
                var parts = Split(i + 1, e).Select(p => Element(table, p.a, p.b, "")).Where(x => x != null);
                tr.Sql.Append("CREATE TABLE " + Ident(table) + " (" + string.Join(", ", parts) + ")");
            }

            string Element(string table, int a, int b, string prefix)
            {
                if (t[a].Is("INDEX")) return null;
                if (t[a].Is("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK"))
                {
                    if (t[a].Is("CONSTRAINT") && a + 2 < b && t[a + 2].Is("DEFAULT"))
                    {
                        int f = Split(a + 3, b, x => x.Is("FOR")).Last().a;
                        return "ALTER COLUMN " + Ident(t[f + 1].T) + " SET DEFAULT " + Sub(a + 3, f);
                    }
                    return (prefix == "" ? "" : "ADD ") + Sub(a, b);
                }
                var col = t[a].T; Note(table, col);
                int ts = a + 1, te = ts + 1;
                if (te < b && t[te].K == K.LP) te = Close(te) + 1;
                return prefix + Ident(col) + " " + PgType(t.GetRange(ts, te - ts)) + (te < b ? " " + Sub(te, b) : "");
            }

            public void AlterTable()
            {
                int i = 2; var table = TableName(ref i); ddl = true;
                while (i < t.Count && t[i].Is("WITH")) i += 2;
                var verb = t[i].U; i++;
                var outp = new List<string>();
                if (verb == "ADD")
                    outp.AddRange(Split(i, t.Count).Select(p => Element(table, p.a, p.b, "ADD COLUMN ")).Where(x => x != null));
                else if (verb == "DROP")
                {
                    string kind = "COLUMN";
                    foreach (var p in Split(i, t.Count))
                    {
                        int a = p.a;
                        if (t[a].Is("COLUMN", "CONSTRAINT")) { kind = t[a].U; a++; }
                        string ie = ""; if (t[a].Is("IF")) { ie = "IF EXISTS "; a += 2; }
                        outp.Add("DROP " + kind + " " + ie + Ident(t[a].T));
                    }
                }
                else if (verb == "ALTER" && t[i].Is("COLUMN"))
                {
                    var col = Ident(t[i + 1].T); int ts = i + 2, te = ts + 1;
                    if (te < t.Count && t[te].K == K.LP) te = Close(te) + 1;
                    var ty = PgType(t.GetRange(ts, te - ts));
                    outp.Add("ALTER COLUMN " + col + " TYPE " + ty + " USING " + col + "::" + ty);
                    if (te < t.Count && t[te].Is("NOT")) outp.Add("ALTER COLUMN " + col + " SET NOT NULL");
                    else if (te < t.Count && t[te].Is("NULL")) outp.Add("ALTER COLUMN " + col + " DROP NOT NULL");
                }
                else if (verb == "CHECK" || verb == "NOCHECK" || verb == "ENABLE" || verb == "DISABLE") return;
                else throw new TSqlException(102, "ALTER TABLE ... " + verb + " is not supported by this server.");
                if (outp.Count > 0) tr.Sql.Append("ALTER TABLE " + Ident(table) + " " + string.Join(", ", outp));
            }

            public void Index()
            {
                var f = t[0].U; ddl = true;
                int ix = t.FindIndex(x => x.Is("INDEX")), on = t.FindIndex(x => x.Is("ON"));
                if (f == "ALTER")
                {
                    int j = on + 1; var table = TableName(ref j);
                    if (!t.Any(x => x.Is("REBUILD"))) return;
                    tr.Sql.Append("REINDEX TABLE " + Ident(table));
                    return;
                }
                if (f == "DROP")
                {
                    int j = ix + 1; string ie = ""; if (t[j].Is("IF")) { ie = "IF EXISTS "; j += 2; }
                    string name, table;
                    if (on > 0) { name = t[j].T; int k = on + 1; table = TableName(ref k); }
                    else { int k = j; while (k + 2 < t.Count && t[k + 2].K == K.Dot) k += 2; table = t[k].T; name = t[k + 2].T; }
                    tr.Sql.Append("DROP INDEX " + ie + Ident(table + "_" + name));
                    return;
                }
                int q = on + 1; var tb = TableName(ref q);
                tr.Sql.Append("CREATE " + (t.Take(ix).Any(x => x.Is("UNIQUE")) ? "UNIQUE " : "") + "INDEX " + Ident(tb + "_" + t[ix + 1].T) + " ON " + Ident(tb) + " " + Sub(q, t.Count));
            }

            /// <summary>Writes tokens a..b translated.</summary>
            public void Range(int a, int b, StringBuilder o)
            {
                string limit = null;
                for (int i = a; i < b; i++)
                {
                    var k = t[i]; var u = k.U;
                    var next = i + 1 < b ? t[i + 1] : null;
                    switch (k.K)
                    {
                        case K.Str:
                            if (i > a && t[i - 1].Is("AS")) { W(o, "\"" + k.T.Replace("\"", "\"\"") + "\""); tr.Names[k.T.ToLowerInvariant()] = k.T; }
                            else W(o, Lit(k.T));
                            continue;
                        case K.Hex: W(o, "'\\x" + k.T + "'::bytea"); continue;
                        case K.Var: W(o, "@p" + VarIndex(k.T)); continue;
                        case K.Sys: W(o, sys(k.T) ?? ("@p" + VarIndex("@@" + k.T))); continue;
                        case K.LP:
                            if (next != null && next.K == K.Word && Hints.Contains(next.T) && IsHintGroup(i)) { i = Close(i); continue; }
                            { int c = Close(i); W(o, "("); Range(i + 1, c, o); W(o, ")"); i = c; continue; }
                        case K.Ident:
                            if (k.T.Equals("dbo", StringComparison.OrdinalIgnoreCase) && next?.K == K.Dot) { i++; continue; }
                            W(o, Ident(k.T)); continue;
                        case K.Dot: o.Append('.'); continue;
                        case K.Op:
                            if (k.T == "!<") { W(o, ">="); continue; }
                            if (k.T == "!>") { W(o, "<="); continue; }
                            W(o, k.T); continue;
                        case K.Word: break;
                        default: W(o, k.T); continue;
                    }
                    if (u == "DBO" && next?.K == K.Dot) { i++; continue; }
                    if (next?.K == K.LP && i + 1 < b && Function(ref i, b, o)) continue;
                    if (u == "WITH" && next?.K == K.LP && (IsHintGroup(i + 1) || ddl)) { i = Close(i + 1); continue; }
                    if (u == "SELECT" && next != null)
                    {
                        W(o, "SELECT"); int j = i + 1;
                        if (t[j].Is("DISTINCT", "ALL")) { W(o, t[j].U); j++; }
                        if (j < b && t[j].Is("TOP"))
                        {
                            j++;
                            if (t[j].K == K.LP) { int c = Close(j); limit = Sub(j, c + 1); j = c + 1; } else { limit = Sub(j, j + 1); j++; }
                            if (j < b && t[j].Is("PERCENT")) throw new TSqlException(102, "TOP ... PERCENT is not supported by this server.");
                            if (j + 1 < b && t[j].Is("WITH") && t[j + 1].Is("TIES")) j += 2;
                        }
                        i = j - 1; continue;
                    }
                    if (u == "LIKE") { W(o, "ILIKE"); continue; }
                    if (ddl)
                    {
                        if (u == "CLUSTERED" || u == "NONCLUSTERED" || u == "ROWGUIDCOL" || u == "ASC" || u == "DESC") continue;
                        if (u == "COLLATE" || u == "TEXTIMAGE_ON" || u == "FILESTREAM_ON") { i++; continue; }
                        if (u == "NOT" && next != null && next.Is("FOR")) { i += 2; continue; }
                        if (u == "ON" && next != null && next.IsName && next.T.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase) && !(i + 2 < b && t[i + 2].Is("KEY"))) { i++; continue; }
                        if (u == "IDENTITY")
                        {
                            W(o, "GENERATED BY DEFAULT AS IDENTITY");
                            if (next?.K == K.LP) { int c = Close(i + 1); var p = Split(i + 2, c); if (p.Count == 2) W(o, "(START WITH " + Sub(p[0].a, p[0].b) + " INCREMENT BY " + Sub(p[1].a, p[1].b) + ")"); i = c; }
                            continue;
                        }
                    }
                    if (u == "OFFSET" && next != null && (next.K == K.Num || next.K == K.Var || next.K == K.LP)) { W(o, "OFFSET"); continue; }
                    if (PgOnlyReserved.Contains(u)) { W(o, Ident(k.T)); continue; }
                    W(o, k.T.ToLowerInvariant());
                }
                if (limit != null) W(o, "LIMIT " + limit);
            }

            bool IsHintGroup(int lp) { int c = Close(lp); for (int j = lp + 1; j < c; j++) if (!(t[j].K == K.Comma || t[j].K == K.Word && Hints.Contains(t[j].T))) return false; return c > lp + 1; }

            int VarIndex(string name) { int x = tr.Vars.IndexOf(name); if (x < 0) { tr.Vars.Add(name); x = tr.Vars.Count - 1; } return x; }

            static void W(StringBuilder o, string s) { if (o.Length > 0 && o[o.Length - 1] != '(' && o[o.Length - 1] != '.' && s != ")" && s != "," && s != ".") o.Append(' '); o.Append(s); }

            bool Function(ref int i, int b, StringBuilder o)
            {
                var u = t[i].U; int lp = i + 1, rp = Close(lp);
                var args = Split(lp + 1, rp);
                string A(int n) => Sub(args[n].a, args[n].b);
                string r;
                switch (u)
                {
                    case "ISNULL": r = "coalesce(" + A(0) + ", " + A(1) + ")"; break;
                    case "COUNT": case "COUNT_BIG":
                        if (rp + 1 < b && t[rp + 1].Is("OVER")) return false;
                        r = "CAST(count(" + Sub(lp + 1, rp) + ") AS " + (u == "COUNT" ? "integer" : "bigint") + ")"; break;
                    case "CONVERT": r = "CAST(" + A(1) + " AS " + PgType(t.GetRange(args[0].a, args[0].b - args[0].a)) + ")"; break;
                    case "CAST":
                        {
                            var p = Split(lp + 1, rp, x => x.Is("AS")); var last = p[p.Count - 1];
                            r = "CAST(" + Sub(lp + 1, last.a) + " AS " + PgType(t.GetRange(last.a + 1, last.b - last.a - 1)) + ")"; break;
                        }
                    case "DATEADD": case "DATEDIFF": case "DATEPART":
                        r = u.ToLowerInvariant() + "(" + Lit(t[args[0].a].T.ToLowerInvariant()) + string.Concat(args.Skip(1).Select(x => ", " + Sub(x.a, x.b))) + ")"; break;
                    case "DB_NAME": if (args.Count > 0) return false; r = sys("db_name"); break;
                    case "IIF": r = "CASE WHEN " + A(0) + " THEN " + A(1) + " ELSE " + A(2) + " END"; break;
                    default: return false;
                }
                W(o, r); i = rp; return true;
            }
        }
    }

    public class TSqlException : Exception { public int Number; public TSqlException(int n, string m) : base(m) { Number = n; } }
}
