// Stands in for SQL Server: one client connection, its login and requests, run as T-SQL on PostgreSQL.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Npgsql;
using NpgsqlTypes;
using Npgsql.Schema;

namespace SqlServerStandIn
{
    public class Var { public string Type; public object Value; }
    public class Arg { public string Name, Var; public object Value; public Col Type; public bool Out; }
    enum Flow { Next, Break, Continue, Return }

    public class Session
    {
        static int spids = 50; static long tranIds;
        static readonly ConcurrentDictionary<Session, bool> live = new ConcurrentDictionary<Session, bool>();
        /// <summary>Databases set SINGLE_USER, with the session that did so (it keeps that one place until MULTI_USER, a RESTORE or its end).</summary>
        static readonly ConcurrentDictionary<string, Session> singleUser = new ConcurrentDictionary<string, Session>(StringComparer.OrdinalIgnoreCase);
        readonly TcpClient client; readonly Stream net; readonly string pgBase, password; readonly int spid = Interlocked.Increment(ref spids);
        int packetSize = 4096, nextPacketSize, packetId, tranCount, rowCount, returnValue, depth, nextHandle = 1;
        long tranId; string loginDb = "master", db, isolation = ""; bool nocount, fmtonly, browse;
        NpgsqlConnection pg; TdsOut o;
        Dictionary<string, Var> vars = NewScope();
        readonly HashSet<string> savepoints = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<int, string[]> prepared = new Dictionary<int, string[]>();

        public Session(TcpClient c, string pgBase, string password) { client = c; net = c.GetStream(); this.pgBase = pgBase; this.password = password; }

        static Dictionary<string, Var> NewScope() => new Dictionary<string, Var>(StringComparer.OrdinalIgnoreCase);

        public void Run()
        {
            live[this] = true;
            try
            {
                while (true)
                {
                    var msg = Read(out int type, out int status);
                    if (msg == null) return;
                    o = new TdsOut(); depth = 0; vars = NewScope();
                    try
                    {
                        if ((status & 0x08) != 0 && pg != null) Reset();
                        switch (type)
                        {
                            case 0x12: Prelogin(); break;
                            case 0x10: Login(msg); break;
                            case 0x01: { var r = new TdsIn(msg); r.SkipHeaders(); RunText(r.Str((msg.Length - r.P) / 2)); o.Done(0xFD, 0, 0, 0); break; }
                            case 0x03: Rpc(msg); break;
                            case 0x0E: Tm(msg); break;
                            case 0x06: o.Done(0xFD, 0x20, 0, 0); break;
                            default: throw new TSqlException(4002, "The incoming TDS packet type " + type + " is not supported.");
                        }
                    }
                    catch (Exception e) when (!(e is IOException))
                    {
                        Error(e, type == 0x10 ? 4060 : 0);
                        o.Done(type == 0x03 ? 0xFE : 0xFD, 0x02, 0, 0);
                    }
                    Send(o.ToArray());
                    if (nextPacketSize > 0) { packetSize = nextPacketSize; nextPacketSize = 0; }
                }
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            finally
            {
                try { if (tranCount > 0) PgExec("ROLLBACK"); } catch { }
                pg?.Dispose(); client.Close();
                live.TryRemove(this, out _);
                foreach (var d in singleUser.Where(e => e.Value == this).Select(e => e.Key).ToList()) singleUser.TryRemove(d, out _);
            }
        }

        // ---------------------------------------------------------------- packets

        byte[] Read(out int type, out int status)
        {
            var ms = new MemoryStream(); type = 0; status = -1;
            while (true)
            {
                var h = Full(8); if (h == null) return null;
                type = h[0]; if (status < 0) status = h[1];
                var body = Full(((h[2] << 8) | h[3]) - 8); if (body == null) return null;
                ms.Write(body, 0, body.Length);
                if ((h[1] & 1) != 0) return ms.ToArray();
            }
        }

        byte[] Full(int n)
        {
            var b = new byte[n];
            for (int at = 0; at < n;) { int k = net.Read(b, at, n - at); if (k <= 0) return null; at += k; }
            return b;
        }

        void Send(byte[] d)
        {
            int max = packetSize - 8, at = 0;
            do
            {
                int n = Math.Min(max, d.Length - at); bool last = at + n >= d.Length;
                net.Write(new byte[] { 4, (byte)(last ? 1 : 0), (byte)((n + 8) >> 8), (byte)(n + 8), (byte)(spid >> 8), (byte)spid, (byte)++packetId, 0 }, 0, 8);
                net.Write(d, at, n); at += n;
            } while (at < d.Length);
            net.Flush();
        }

        void Error(Exception e, int fallback)
        {
            int number = fallback == 0 ? 50000 : fallback; string msg = e.Message;
            if (e is TSqlException t) number = t.Number;
            else if (e is PostgresException p)
            {
                msg = p.MessageText + (p.Detail != null ? " " + p.Detail : "");
                switch (p.SqlState)
                {
                    case "23505": number = 2627; break;
                    case "23502": number = 515; break;
                    case "23503": number = 547; break;
                    case "42P01": number = 208; break;
                    case "42703": number = 207; break;
                    case "42601": number = 102; break;
                    case "42P07": number = 2714; break;
                    case "22012": number = 8134; break;
                    case "40P01": number = 1205; break;
                    default: if (fallback == 0) number = 50000; break;
                }
            }
            o.Message(true, number, 16, msg, null, 1);
        }

        // ---------------------------------------------------------------- login and connection

        void Prelogin()
        {
            var opts = new[] { new byte[] { 13, 0, 0x0F, 0xA1, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[] { 0 } };
            var ids = new[] { 0, 1, 2, 4 }; int off = opts.Length * 5 + 1;
            for (int i = 0; i < opts.Length; i++) { o.B(ids[i]); o.B(off >> 8); o.B(off); o.B(0); o.B(opts[i].Length); off += opts[i].Length; }
            o.B(0xFF); foreach (var b in opts) o.Bytes(b);
        }

        void Login(byte[] m)
        {
            string S(int at) => Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, at), BitConverter.ToUInt16(m, at + 2) * 2);
            int size = BitConverter.ToInt32(m, 8);
            // LOGIN7 sends the password with each byte's nibbles swapped and xor-ed with 0xA5.
            var given = new byte[BitConverter.ToUInt16(m, 46) * 2];
            for (int i = 0; i < given.Length; i++) { int b = m[BitConverter.ToUInt16(m, 44) + i] ^ 0xA5; given[i] = (byte)((b << 4 | b >> 4) & 0xFF); }
            if (password != null && Encoding.Unicode.GetString(given) != password)
                throw new TSqlException(18456, "Login failed for user '" + S(40) + "'.");
            var database = S(68);
            loginDb = database == "" ? "master" : database;
            Connect(loginDb);
            o.EnvChange(1, loginDb, "master");
            o.EnvChange(2, "us_english", "");
            o.EnvChange(7, TdsOut.Collation, new byte[0]);
            if (size >= 512 && size <= 32767) { o.EnvChange(4, size.ToString(), packetSize.ToString()); }
            o.LoginAck();
            o.Done(0xFD, 0, 0, 0);
            if (size >= 512 && size <= 32767) nextPacketSize = size;
        }

        void Connect(string name)
        {
            if (singleUser.TryGetValue(name, out var owner) && owner != this)
                throw new TSqlException(924, "Database '" + name + "' is already open and can only have one user at a time.");
            var b = new NpgsqlConnectionStringBuilder(pgBase);
            b.Database = name.Equals("master", StringComparison.OrdinalIgnoreCase) ? b.Database ?? "postgres" : name.ToLowerInvariant();
            var c = new NpgsqlConnection(b.ToString());
            try { c.Open(); Pg.Prepare(c); }
            catch (PostgresException e) when (e.SqlState == "3D000")
            {
                c.Dispose();
                throw new TSqlException(4060, "Cannot open database \"" + name + "\" requested by the login. The login failed.");
            }
            pg?.Dispose(); pg = c; db = name;
        }

        void Reset()
        {
            if (tranCount > 0) { PgExec("ROLLBACK"); tranCount = 0; }
            nocount = fmtonly = browse = false; isolation = ""; prepared.Clear(); savepoints.Clear();
            if (db != loginDb) Connect(loginDb);
        }

        // ---------------------------------------------------------------- transactions

        void Tm(byte[] m)
        {
            var r = new TdsIn(m); r.SkipHeaders();
            switch (r.U16())
            {
                case 5: { int iso = r.U8(); r.BVar(); Begin(iso); break; }
                case 7: { r.BVar(); int fl = r.U8(); tranCount = Math.Min(tranCount, 1); Commit(); if ((fl & 1) != 0) { int iso = r.U8(); r.BVar(); Begin(iso); } break; }
                case 8: { var n = r.BVar(); int fl = r.U8(); Rollback(n == "" ? null : n); if ((fl & 1) != 0) { int iso = r.U8(); r.BVar(); Begin(iso); } break; }
                case 9: { var n = r.BVar(); PgExec("SAVEPOINT " + TSql.Ident(n)); savepoints.Add(n); break; }
                default: throw new TSqlException(8509, "Distributed transactions are not supported by this server.");
            }
            o.Done(0xFD, 0, 0, 0);
        }

        void Begin(int iso = -1)
        {
            if (tranCount++ > 0) return;
            var level = iso == 1 ? "READ UNCOMMITTED" : iso == 2 ? "READ COMMITTED" : iso == 3 || iso == 5 ? "REPEATABLE READ" : iso == 4 ? "SERIALIZABLE"
                : isolation == "SNAPSHOT" ? "REPEATABLE READ" : isolation;
            PgExec("BEGIN" + (level != "" ? " ISOLATION LEVEL " + level : ""));
            tranId = Interlocked.Increment(ref tranIds);
            o.EnvChange(8, BitConverter.GetBytes(tranId), new byte[0]);
        }

        void Commit()
        {
            if (tranCount == 0) throw new TSqlException(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            if (--tranCount > 0) return;
            savepoints.Clear(); PgExec("COMMIT");
            o.EnvChange(9, new byte[0], BitConverter.GetBytes(tranId));
        }

        void Rollback(string name)
        {
            if (tranCount == 0) throw new TSqlException(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            if (name != null && savepoints.Contains(name)) { PgExec("ROLLBACK TO SAVEPOINT " + TSql.Ident(name)); return; }
            tranCount = 0; savepoints.Clear(); PgExec("ROLLBACK");
            o.EnvChange(10, new byte[0], BitConverter.GetBytes(tranId));
        }

        // ---------------------------------------------------------------- RPC

        void Rpc(byte[] m)
        {
            var r = new TdsIn(m); r.SkipHeaders();
            while (r.More)
            {
                int nl = r.U16(), id = 0; string name = null;
                if (nl == 0xFFFF) id = r.U16(); else name = r.Str(nl);
                r.U16();
                var args = new List<Arg>();
                while (r.More && r.Peek != 0xFF && r.Peek != 0x80 && r.Peek != 0xFE)
                {
                    var a = new Arg { Name = r.BVar() }; a.Out = (r.U8() & 1) != 0; a.Type = r.TypeInfo(); a.Value = r.Value(a.Type);
                    if (a.Name == "") a.Name = null;
                    args.Add(a);
                }
                depth = 1; vars = NewScope(); returnValue = 0;
                int ret = CallRpc(id, name, args);
                o.ReturnStatus(ret);
                for (int i = 0; i < args.Count; i++) if (args[i].Out) o.ReturnValue(i, args[i].Name ?? "", args[i].Type.ForOutput(), args[i].Value);
                bool last = !r.More; if (!last) r.U8();
                o.Done(0xFE, last ? 0 : 1, 0, 0);
            }
        }

        int CallRpc(int id, string name, List<Arg> a)
        {
            Arg Text(string s) => new Arg { Value = s, Type = Col.NVar(-1) };
            switch (id)
            {
                case 10: return CallProc("sp_executesql", a);
                case 11: case 13:
                    {
                        int h = nextHandle++; prepared[h] = new[] { (string)a[2].Value, (string)a[1].Value }; a[0].Value = h;
                        return id == 11 ? 0 : CallProc("sp_executesql", new[] { a[2], a[1] }.Concat(a.Skip(3)).ToList());
                    }
                case 12:
                    {
                        if (!prepared.TryGetValue(Convert.ToInt32(a[0].Value), out var p)) throw new TSqlException(8179, "Could not find prepared statement with handle " + a[0].Value + ".");
                        return CallProc("sp_executesql", new[] { Text(p[0]), Text(p[1]) }.Concat(a.Skip(1)).ToList());
                    }
                case 15: prepared.Remove(Convert.ToInt32(a[0].Value)); return 0;
                case 0: return CallProc(name.Split('.').Last().Trim('[', ']').ToLowerInvariant(), a);
                default: throw new TSqlException(2812, "Could not find stored procedure with id " + id + ".");
            }
        }

        // ---------------------------------------------------------------- procedures

        int CallProc(string name, List<Arg> args)
        {
            switch (name)
            {
                case "sp_executesql":
                    {
                        var scope = NewScope(); var decl = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase); var order = new List<string>();
                        if (args.Count > 1 && args[1].Value is string d && d.Trim() != "")
                            foreach (var p in ParseParams(TSql.Lex(d), out _)) { decl[p.Name] = p.Type; order.Add(p.Name); scope[p.Name] = new Var { Type = p.Type }; }
                        for (int i = 2; i < args.Count; i++)
                        {
                            var key = args[i].Name?.TrimStart('@') ?? (i - 2 < order.Count ? order[i - 2] : "p" + i);
                            args[i].Var = key;
                            scope[key] = new Var { Type = decl.TryGetValue(key, out var ty) ? ty : TypeOf(args[i]), Value = args[i].Value };
                        }
                        Scoped(scope, () => RunText(Convert.ToString(args[0].Value)));
                        foreach (var a in args.Skip(2).Where(a => a.Out)) a.Value = scope[a.Var].Value;
                        return 0;
                    }
                case "sp_rename":
                    {
                        string from = Convert.ToString(args[0].Value), to = Convert.ToString(args[1].Value), kind = args.Count > 2 ? Convert.ToString(args[2].Value).ToUpperInvariant() : "";
                        var parts = Enumerable.Reverse(from.Replace("[", "").Replace("]", "").Split('.')).ToArray();
                        if (kind == "COLUMN")
                        {
                            PgExec("ALTER TABLE " + TSql.Ident(parts[1]) + " RENAME COLUMN " + TSql.Ident(parts[0]) + " TO " + TSql.Ident(to));
                            PgExec("COMMENT ON COLUMN " + TSql.Ident(parts[1]) + "." + TSql.Ident(to) + " IS " + TSql.Lit(to));
                        }
                        else if (kind == "" || kind == "OBJECT")
                        {
                            PgExec("ALTER TABLE " + TSql.Ident(parts[0]) + " RENAME TO " + TSql.Ident(to));
                            PgExec("COMMENT ON TABLE " + TSql.Ident(to) + " IS " + TSql.Lit(to));
                        }
                        Pg.Invalidate(pg.Database);
                        return 0;
                    }
                case "sp_addrolemember": case "sp_droprolemember": case "sp_grantdbaccess": case "sp_revokedbaccess": case "sp_adduser": case "sp_dropuser":
                case "sp_addlogin": case "sp_droplogin": case "sp_defaultdb": case "sp_changedbowner": case "sp_addsrvrolemember":
                    return 0; // logins, users and roles: every login is accepted here
            }
            string def;
            using (var c = new NpgsqlCommand("select definition from tds_procedures where name = @n", pg)) { c.Parameters.AddWithValue("n", name); def = c.ExecuteScalar() as string; }
            if (def == null) throw new TSqlException(2812, "Could not find stored procedure '" + name + "'.");
            var t = TSql.Lex(def);
            var ps = ParseParams(t, out int body);
            var scope2 = NewScope();
            for (int j = 0; j < ps.Count; j++)
            {
                var p = ps[j];
                var a = args.FirstOrDefault(x => x.Name != null && x.Name.TrimStart('@').Equals(p.Name, StringComparison.OrdinalIgnoreCase)) ?? (j < args.Count && args[j].Name == null ? args[j] : null);
                if (a != null) a.Var = p.Name;
                object v = a != null && !(a.Value is Tok) ? a.Value : p.Default != null ? Eval(p.Default) : null;
                scope2[p.Name] = new Var { Type = p.Type, Value = Coerce(p.Type, v) };
            }
            returnValue = 0; depth++;
            try { Scoped(scope2, () => RunText(body < t.Count ? def.Substring(t[body].Pos) : "")); }
            finally { depth--; }
            foreach (var a in args.Where(a => a.Out && a.Var != null)) a.Value = scope2[a.Var].Value;
            return returnValue;
        }

        class ProcParam { public string Name, Type; public List<Tok> Default; public bool Out; }

        static List<ProcParam> ParseParams(List<Tok> t, out int body)
        {
            var r = new List<ProcParam>(); int i = 0;
            if (i < t.Count && t[i].K == K.LP) i++;
            while (i < t.Count && t[i].K == K.Var)
            {
                var p = new ProcParam { Name = t[i].T }; i++;
                if (t[i].Is("AS")) i++;
                int ts = i++;
                if (i < t.Count && t[i].K == K.LP) { while (t[i].K != K.RP) i++; i++; }
                p.Type = TSql.PgType(t.GetRange(ts, i - ts));
                if (i < t.Count && t[i].T == "=") { int ds = ++i; if (t[i].K == K.Op) i++; i++; p.Default = t.GetRange(ds, i - ds); }
                while (i < t.Count && t[i].Is("OUT", "OUTPUT", "READONLY")) { p.Out = true; i++; }
                if (i < t.Count && t[i].K == K.Comma) i++;
                r.Add(p);
            }
            while (i < t.Count && !t[i].Is("AS")) i++;
            body = i + 1;
            return r;
        }

        /// <summary>Runs a procedure body or sp_executesql text: its variables and SET options end with it.</summary>
        void Scoped(Dictionary<string, Var> scope, Action run)
        {
            var saved = vars; var opts = (nocount, fmtonly, browse); vars = scope;
            try { run(); } finally { vars = saved; (nocount, fmtonly, browse) = opts; }
        }

        // ---------------------------------------------------------------- statements

        void RunText(string text)
        {
            foreach (var s in new TSql.Parser(text).All()) if (Exec(s) == Flow.Return) break;
        }

        Flow Exec(Stmt s)
        {
            if (s == null) return Flow.Next;
            switch (s.Kind)
            {
                case "block": foreach (var k in s.Kids) { var f = Exec(k); if (f != Flow.Next) return f; } break;
                case "if": return Exec(Bool(s.T) ? s.Kids[0] : s.Kids.Count > 1 ? s.Kids[1] : null);
                case "while":
                    while (Bool(s.T)) { var f = Exec(s.Kids[0]); if (f == Flow.Break) break; if (f == Flow.Return) return f; }
                    break;
                case "break": return Flow.Break;
                case "continue": return Flow.Continue;
                case "return": if (s.T.Count > 0) returnValue = Convert.ToInt32(Eval(s.T)); return Flow.Return;
                case "declare":
                    foreach (var it in s.Items) { var v = new Var { Type = TSql.PgType(it.Type) }; vars[it.Name] = v; if (it.Expr != null) v.Value = Coerce(v.Type, Eval(it.Expr)); }
                    break;
                case "setvar":
                    {
                        var v = GetVar(s.Name); var e = s.T;
                        if (s.Text != null) e = new[] { new Tok { K = K.Var, T = s.Name }, new Tok { K = K.Op, T = s.Text }, new Tok { K = K.LP, T = "(" } }.Concat(e).Concat(new[] { new Tok { K = K.RP, T = ")" } }).ToList();
                        v.Value = Coerce(v.Type, Eval(e)); rowCount = 1; break;
                    }
                case "setopt": SetOption(s.T); break;
                case "selassign":
                    {
                        if (fmtonly) break;
                        var toks = new List<Tok> { new Tok { K = K.Word, T = "SELECT" } };
                        foreach (var it in s.Items) { if (toks.Count > 1) toks.Add(new Tok { K = K.Comma, T = "," }); toks.AddRange(it.Expr); }
                        toks.AddRange(s.T);
                        var tr = TSql.Translate(toks, SysSql); var res = Query(tr.Sql.ToString(), tr.Vars);
                        if (res.Rows.Count > 0) for (int i = 0; i < s.Items.Count; i++) { var v = GetVar(s.Items[i].Name); v.Value = Coerce(v.Type, res.Rows.Last()[i]); }
                        rowCount = res.Rows.Count; break;
                    }
                case "sql": Sql(s.T); break;
                case "exec":
                    {
                        var args = s.Items.Select(it => new Arg
                        {
                            Name = it.Name, Out = it.Out, Var = it.Out && it.Expr.Count == 1 && it.Expr[0].K == K.Var ? it.Expr[0].T : null,
                            Value = it.Expr.Count == 1 && it.Expr[0].Is("DEFAULT") ? it.Expr[0] : it.Expr.Count == 1 && it.Expr[0].IsName ? it.Expr[0].T : Eval(it.Expr)
                        }).ToList();
                        var outVars = args.Select(a => a.Var).ToList();
                        int ret = CallProc(s.Name.ToLowerInvariant(), args);
                        for (int i = 0; i < args.Count; i++) if (outVars[i] != null) { var v = GetVar(outVars[i]); v.Value = Coerce(v.Type, args[i].Value); }
                        if (s.Text != null) GetVar(s.Text).Value = ret;
                        if (depth == 0) { o.ReturnStatus(ret); o.Done(0xFE, 1, 0xE0, 0); }
                        break;
                    }
                case "execdyn": RunText(Convert.ToString(Eval(s.T))); break;
                case "use": { if (tranCount > 0) throw new TSqlException(574, "USE statement not allowed within multi-statement transaction."); var old = db; Connect(s.Name); o.EnvChange(1, db, old); break; }
                case "print": o.Message(false, 0, 0, Convert.ToString(Eval(s.T), CultureInfo.InvariantCulture), null, 1); break;
                case "raiserror": case "throw": Raise(s); break;
                case "begintran": Begin(); break;
                case "commit": Commit(); break;
                case "rollback": Rollback(s.Name); break;
                case "save": PgExec("SAVEPOINT " + TSql.Ident(s.Name)); savepoints.Add(s.Name); break;
                case "createproc":
                    {
                        var t = TSql.Lex(s.Def); ParseParams(t, out int body);
                        new TSql.Parser(body < t.Count ? s.Def.Substring(t[body].Pos) : "").All();
                        var sql = "insert into tds_procedures (name, definition) values (@n, @d)" + (s.Text == "replace" ? " on conflict (name) do update set definition = excluded.definition" : "");
                        try { PgExec(sql, s.Name.ToLowerInvariant(), s.Def); }
                        catch (PostgresException e) when (e.SqlState == "23505") { throw new TSqlException(2714, "There is already an object named '" + s.Name + "' in the database."); }
                        break;
                    }
                case "dropproc":
                    if (PgExec("delete from tds_procedures where name = @n", s.Name.ToLowerInvariant()) == 0 && s.Text == null)
                        throw new TSqlException(3701, "Cannot drop the procedure '" + s.Name + "', because it does not exist or you do not have permission.");
                    break;
                case "ignore": break; // logins, users, roles and permissions
                case "alterdb": AlterDatabase(s.Name, s.T.Where(x => x.IsName).Select(x => x.T.ToUpperInvariant()).ToList()); break;
                case "backup": Backup(s.Name, Convert.ToString(Eval(s.T), CultureInfo.InvariantCulture)); break;
                case "restore": Restore(s.Name, Convert.ToString(Eval(s.T), CultureInfo.InvariantCulture)); break;
            }
            return Flow.Next;
        }

        // ---------------------------------------------------------------- database options, backup and restore

        IEnumerable<Session> Others(string database) => live.Keys.Where(x => x != this && database.Equals(x.db, StringComparison.OrdinalIgnoreCase));

        /// <summary>SINGLE_USER (WITH ROLLBACK IMMEDIATE disconnects the database's other sessions) and MULTI_USER; other options change nothing here.</summary>
        void AlterDatabase(string name, List<string> words)
        {
            if (words.Contains("MULTI_USER")) { singleUser.TryRemove(name, out _); return; }
            if (!words.Contains("SINGLE_USER")) return;
            if (words.Contains("ROLLBACK") && words.Contains("IMMEDIATE"))
            {
                foreach (var other in Others(name).ToList()) other.client.Close();
                for (int wait = 0; wait < 100 && Others(name).Any(); wait++) Thread.Sleep(100);
            }
            if (Others(name).Any() || !singleUser.TryAdd(name, this) && singleUser[name] != this)
                throw new TSqlException(5064, "Changes to the state or options of database '" + name + "' cannot be made at this time. The database is in single-user mode, and a user is currently connected to it.");
        }

        /// <summary>BACKUP DATABASE ... TO DISK: pg_dump writes the database to the file (a Windows path: backslashes become slashes).</summary>
        void Backup(string name, string file)
        {
            if (tranCount > 0) throw new TSqlException(3021, "Cannot perform a backup or restore operation within a transaction.");
            var path = file.Replace('\\', '/');
            PgTool("pg_dump", "-Fc -f \"" + path + "\" " + TSql.Ident(name), "BACKUP DATABASE");
        }

        /// <summary>RESTORE DATABASE ... FROM DISK: pg_restore reads the file into a new database, which then takes the old one's place.</summary>
        void Restore(string name, string file)
        {
            if (tranCount > 0) throw new TSqlException(3021, "Cannot perform a backup or restore operation within a transaction.");
            if (name.Equals(db, StringComparison.OrdinalIgnoreCase)) throw new TSqlException(3102, "RESTORE cannot process database '" + name + "' because it is in use by this session. It is recommended that the master database be used when performing this operation.");
            if (Others(name).Any()) throw new TSqlException(3101, "Exclusive access could not be obtained because the database is in use.");
            var path = file.Replace('\\', '/');
            if (!File.Exists(path)) throw new TSqlException(3201, "Cannot open backup device '" + file + "'. Operating system error 2(The system cannot find the file specified.).");
            var temp = "tds_restore_" + Guid.NewGuid().ToString("N");
            PgExec("CREATE DATABASE " + temp);
            try { PgTool("pg_restore", "--no-owner --no-acl --exit-on-error -d " + temp + " \"" + path + "\"", "RESTORE DATABASE"); }
            catch { PgExec("DROP DATABASE " + temp); throw; }
            NpgsqlConnection.ClearAllPools();
            PgExec("DROP DATABASE IF EXISTS " + TSql.Ident(name) + " WITH (FORCE)");
            PgExec("ALTER DATABASE " + temp + " RENAME TO " + TSql.Ident(name));
            singleUser.TryRemove(name, out _);
            Pg.Forget();
        }

        /// <summary>Runs pg_dump or pg_restore against the PostgreSQL behind the stand-in.</summary>
        void PgTool(string tool, string args, string what)
        {
            var b = new NpgsqlConnectionStringBuilder(pgBase);
            var psi = new ProcessStartInfo(tool, "-h " + (b.Host ?? "localhost") + " -p " + b.Port + (b.Username != null ? " -U \"" + b.Username + "\"" : "") + " " + args)
                { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            if (b.Password != null) psi.EnvironmentVariables["PGPASSWORD"] = b.Password;
            using (var p = Process.Start(psi))
            {
                var err = p.StandardError.ReadToEndAsync(); p.StandardOutput.ReadToEnd(); p.WaitForExit();
                if (p.ExitCode != 0) throw new TSqlException(3013, what + " is terminating abnormally. " + err.Result.Trim());
            }
        }

        void SetOption(List<Tok> t)
        {
            var w = t.Where(x => x.IsName).Select(x => x.T.ToUpperInvariant()).ToList();
            if (w.Count > 3 && w[0] == "TRANSACTION") { isolation = string.Join(" ", w.Skip(3)); return; }
            bool on = w.LastOrDefault() == "ON";
            if (w.Contains("NOCOUNT")) nocount = on;
            if (w.Contains("FMTONLY")) fmtonly = on;
            if (w.Contains("NO_BROWSETABLE")) browse = on;
            // ANSI_NULLS, QUOTED_IDENTIFIER, XACT_ABORT, IDENTITY_INSERT and the like change nothing PostgreSQL does here.
        }

        void Raise(Stmt s)
        {
            var t = s.T; if (t.Count > 0 && t[0].K == K.LP) t = t.GetRange(1, t.FindLastIndex(x => x.K == K.RP) - 1);
            var parts = new List<List<Tok>> { new List<Tok>() }; int d = 0;
            foreach (var k in t)
            {
                if (k.K == K.LP) d++; else if (k.K == K.RP) d--;
                if (k.K == K.Comma && d == 0) parts.Add(new List<Tok>()); else parts[parts.Count - 1].Add(k);
            }
            if (s.Kind == "throw") throw new TSqlException(Convert.ToInt32(Eval(parts[0])), Convert.ToString(Eval(parts[1])));
            var msg = Convert.ToString(Eval(parts[0]), CultureInfo.InvariantCulture); int sev = Convert.ToInt32(Eval(parts[1]));
            foreach (var p in parts.Skip(3)) { int at = msg.IndexOf('%'); if (at < 0 || at + 1 >= msg.Length) break; msg = msg.Substring(0, at) + Convert.ToString(Eval(p), CultureInfo.InvariantCulture) + msg.Substring(at + 2); }
            if (sev <= 10) o.Message(false, 50000, sev, msg, null, 1);
            else throw new TSqlException(50000, msg);
        }

        void Sql(List<Tok> toks)
        {
            var tr = TSql.Translate(toks, SysSql);
            if (tr.Sql.Length == 0 || fmtonly && !tr.IsSelect) return;
            if (tr.CreateDb)
            {
                if (tranCount > 0) throw new TSqlException(226, "CREATE/DROP DATABASE statement not allowed within multi-statement transaction.");
                NpgsqlConnection.ClearAllPools(); PgExec(tr.Sql.ToString()); Pg.Forget(); return;
            }
            var res = Query(tr.Sql.ToString(), tr.Vars, fmtonly ? CommandBehavior.SchemaOnly : CommandBehavior.Default);
            if (tr.Ddl) { foreach (var a in tr.After) PgExec(a); Pg.Invalidate(pg.Database); }
            Emit(res, tr.Names);
        }

        // ---------------------------------------------------------------- PostgreSQL

        class Result { public List<NpgsqlDbColumn> Cols; public List<object[]> Rows = new List<object[]>(); public int Affected; }

        Result Query(string sql, List<string> names, CommandBehavior b = CommandBehavior.Default)
        {
            for (int attempt = 0; ; attempt++)
            {
                if (tranCount > 0) PgExec("SAVEPOINT tds_stmt");
                try
                {
                    var res = new Result();
                    using (var cmd = new NpgsqlCommand(sql, pg))
                    {
                        for (int i = 0; i < names.Count; i++) cmd.Parameters.Add(Param("p" + i, names[i], attempt > 0));
                        using (var r = cmd.ExecuteReader(b))
                        {
                            if (r.FieldCount > 0)
                            {
                                res.Cols = r.GetColumnSchema().ToList();
                                while (r.Read()) { var v = new object[r.FieldCount]; r.GetValues(v); res.Rows.Add(v); }
                            }
                            r.Close(); res.Affected = r.RecordsAffected;
                        }
                    }
                    if (tranCount > 0) PgExec("RELEASE SAVEPOINT tds_stmt");
                    return res;
                }
                catch (PostgresException e)
                {
                    if (tranCount > 0) PgExec("ROLLBACK TO SAVEPOINT tds_stmt");
                    if ((e.SqlState == "42P18" || e.SqlState == "42P08") && attempt == 0) continue; // untyped null parameters: again as text
                    throw;
                }
            }
        }

        int PgExec(string sql, params object[] values)
        {
            using (var c = new NpgsqlCommand(sql, pg))
            {
                for (int i = 0; i < values.Length; i++) c.Parameters.AddWithValue(i == 0 ? "n" : "d", values[i]);
                return c.ExecuteNonQuery();
            }
        }

        NpgsqlParameter Param(string pname, string var, bool text)
        {
            object v; string type = null;
            if (var.StartsWith("@@")) v = SysValue(var.Substring(2));
            else { var x = GetVar(var); v = x.Value; type = x.Type?.Split('(')[0]; }
            var p = new NpgsqlParameter { ParameterName = pname, Value = v ?? DBNull.Value };
            if (v is byte by) p.Value = (short)by;
            else if (v is char ch) p.Value = ch.ToString();
            if (p.Value is string || v == null && (type == null || type == "text" || type == "varchar" || type == "char")) p.NpgsqlDbType = text ? NpgsqlDbType.Text : NpgsqlDbType.Unknown;
            else if (v == null)
                switch (type)
                {
                    case "smallint": p.NpgsqlDbType = NpgsqlDbType.Smallint; break;
                    case "integer": p.NpgsqlDbType = NpgsqlDbType.Integer; break;
                    case "bigint": p.NpgsqlDbType = NpgsqlDbType.Bigint; break;
                    case "boolean": p.NpgsqlDbType = NpgsqlDbType.Boolean; break;
                    case "real": p.NpgsqlDbType = NpgsqlDbType.Real; break;
                    case "double precision": p.NpgsqlDbType = NpgsqlDbType.Double; break;
                    case "numeric": p.NpgsqlDbType = NpgsqlDbType.Numeric; break;
                    case "timestamp": p.NpgsqlDbType = NpgsqlDbType.Timestamp; break;
                    case "timestamptz": p.NpgsqlDbType = NpgsqlDbType.TimestampTz; break;
                    case "date": p.NpgsqlDbType = NpgsqlDbType.Date; break;
                    case "time": p.NpgsqlDbType = NpgsqlDbType.Time; break;
                    case "uuid": p.NpgsqlDbType = NpgsqlDbType.Uuid; break;
                    case "bytea": p.NpgsqlDbType = NpgsqlDbType.Bytea; break;
                    default: p.NpgsqlDbType = text ? NpgsqlDbType.Text : NpgsqlDbType.Unknown; break;
                }
            return p;
        }

        Var GetVar(string name) => vars.TryGetValue(name, out var v) ? v : throw new TSqlException(137, "Must declare the scalar variable \"@" + name + "\".");

        string SysSql(string name) => name == "identity" ? "scope_identity()" : name == "db_name" ? TSql.Lit(db) : null;

        object SysValue(string name)
        {
            switch (name)
            {
                case "rowcount": return rowCount;
                case "error": return 0;
                case "trancount": return tranCount;
                case "spid": return (short)spid;
                case "version": return "Microsoft SQL Server 2016 (13.0.4001.0) - stand-in on PostgreSQL";
                case "servername": return Environment.MachineName;
                default: throw new TSqlException(137, "Must declare the scalar variable \"@@" + name + "\".");
            }
        }

        object Eval(List<Tok> expr)
        {
            var tr = TSql.Translate(new[] { new Tok { K = K.Word, T = "SELECT" } }.Concat(expr).ToList(), SysSql);
            var res = Query(tr.Sql.ToString(), tr.Vars);
            return res.Rows.Count > 0 ? res.Rows[0][0] : null;
        }

        bool Bool(List<Tok> cond)
        {
            var w = new Func<string, Tok>(x => new Tok { K = K.Word, T = x });
            var e = new[] { w("CASE"), w("WHEN") }.Concat(cond).Concat(new[] { w("THEN"), new Tok { K = K.Num, T = "1" }, w("ELSE"), new Tok { K = K.Num, T = "0" }, w("END") }).ToList();
            return Convert.ToInt32(Eval(e)) == 1;
        }

        static string TypeOf(Arg a)
        {
            var t = a.Type?.PgType; if (t != null) return t;
            switch (a.Value)
            {
                case int _: return "integer";
                case long _: return "bigint";
                case short _: case byte _: return "smallint";
                case bool _: return "boolean";
                case decimal _: return "numeric";
                case double _: return "double precision";
                case float _: return "real";
                case DateTime _: return "timestamp";
                case DateTimeOffset _: return "timestamptz";
                case Guid _: return "uuid";
                case byte[] _: return "bytea";
                default: return "text";
            }
        }

        static object Coerce(string type, object v)
        {
            if (v == null || v is DBNull) return null;
            var ci = CultureInfo.InvariantCulture;
            switch (type?.Split('(')[0])
            {
                case "smallint": return Convert.ToInt16(v, ci);
                case "integer": return Convert.ToInt32(v, ci);
                case "bigint": return Convert.ToInt64(v, ci);
                case "boolean": return v is string s ? s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase) : Convert.ToBoolean(v, ci);
                case "real": return Convert.ToSingle(v, ci);
                case "double precision": return Convert.ToDouble(v, ci);
                case "numeric": return Convert.ToDecimal(v, ci);
                case "timestamp": case "date": return v is DateTimeOffset o ? o.DateTime : Convert.ToDateTime(v, ci);
                case "uuid": return v is Guid ? v : Guid.Parse(v.ToString());
                case "text": case "varchar": case "char": return v is DateTime d ? d.ToString("yyyy-MM-dd HH:mm:ss.fff", ci) : Convert.ToString(v, ci);
                default: return v;
            }
        }

        // ---------------------------------------------------------------- results

        void Done(int curCmd, long count)
            => o.Done(depth > 0 ? 0xFF : 0xFD, 0x01 | (count >= 0 && !nocount ? 0x10 : 0), curCmd, Math.Max(count, 0));

        void Emit(Result res, Dictionary<string, string> names)
        {
            if (res.Cols == null) { rowCount = Math.Max(res.Affected, 0); Done(0, res.Affected); return; }
            var tables = new List<uint>(); var tableNames = new List<string>(); var cols = new List<Col>();
            for (int i = 0; i < res.Cols.Count; i++)
            {
                var s = res.Cols[i]; int idx = i;
                var c = Col.FromPg(s.DataTypeName, s.ColumnSize, s.NumericPrecision, s.NumericScale, res.Rows.Select(r => r[idx]));
                ColInfo ci = null;
                if (s.TableOID != 0 && s.ColumnAttributeNumber > 0)
                {
                    var ti = Pg.Table(pg, s.TableOID);
                    if (ti.Cols.TryGetValue(s.ColumnAttributeNumber.Value, out ci) && !tables.Contains(s.TableOID)) { tables.Add(s.TableOID); tableNames.Add(ti.Name); }
                }
                var pn = s.ColumnName ?? "";
                c.Name = ci != null && ci.PgName == pn ? ci.Name : names.TryGetValue(pn, out var n) ? n : pn == "?column?" ? "" : pn;
                if (ci != null)
                {
                    c.Flags = (ushort)((ci.NotNull ? 0 : 1) | 0x08 | (ci.Identity ? 0x10 : 0));
                    c.TableNum = tables.IndexOf(s.TableOID) + 1; c.Key = ci.Key; c.Base = ci.Name;
                }
                else c.Expr = true;
                cols.Add(c);
            }
            o.ColMetadata(cols);
            if (browse) { o.TabName(tableNames); o.ColInfo(cols); }
            foreach (var row in res.Rows) o.Row(cols, row);
            rowCount = res.Rows.Count;
            Done(0xC1, res.Rows.Count);
        }
    }
}
