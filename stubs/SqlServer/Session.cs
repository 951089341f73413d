// Stand-in for SQL Server: one client connection, handed on to one PostgreSQL session.
using Npgsql;
using NpgsqlTypes;
using System.Text;

namespace SqlServerStandIn;

/// <summary>A parameter of an RPC request.</summary>
sealed class RpcParam
{
    public string Name;
    public byte Status;               // 1 = output, 2 = default (left out)
    public TdsType Type;
    public object Value;
    public int Ordinal;
}

sealed partial class Session
{
    readonly Stream m_net;
    readonly Dictionary<string, string> m_cfg;
    NpgsqlConnection m_pg;
    NameMap m_names;
    int m_packet = 4096;
    int m_tranCount;
    long m_tranId;
    bool m_fmtOnly;

    public Session(Stream net, Dictionary<string, string> cfg) { m_net = net; m_cfg = cfg; }

    public void Run()
    {
        try
        {
            if (!PreLogin() || !Login()) return;
            while (TdsMessage.Read(m_net) is { } msg)
            {
                if ((msg.Status & 0x18) != 0) Reset();
                var o = new TdsOut();
                try
                {
                    switch (msg.Type)
                    {
                        case 1: Batch(msg.Data, o); break;
                        case 3: Rpc(msg.Data, o); break;
                        case 14: TransactionRequest(msg.Data, o); break;
                        case 6: o.Done(0xFD, 0x20, 0, 0); break;
                        default: throw new NotSupportedException($"TDS message type {msg.Type}");
                    }
                }
                catch (Exception ex)
                {
                    Fail(o, ex, 0xFD, "");
                }
                if (o.Empty) o.Done(0xFD, 0, 0, 0);
                o.Send(m_net, m_packet);
            }
        }
        catch (Exception)
        {
            // the client went away, or sent what this stand-in does not read: only this connection ends
        }
        finally
        {
            m_pg?.Dispose();
            m_net.Dispose();
        }
    }

    #region Login

    bool PreLogin()
    {
        var msg = TdsMessage.Read(m_net);
        if (msg == null || msg.Type != 0x12) return false;
        // VERSION 11.0.2100, ENCRYPTION not supported, INSTOPT ok, THREADID, MARS off.
        byte[][] data = { new byte[] { 11, 0, 0x08, 0x34, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[4], new byte[] { 0 } };
        var o = new TdsOut();
        int off = data.Length * 5 + 1;
        for (int i = 0; i < data.Length; i++)
        {
            o.U8(i); o.U8(off >> 8); o.U8(off & 0xFF); o.U8(0); o.U8(data[i].Length);
            off += data[i].Length;
        }
        o.U8(0xFF);
        foreach (var d in data) o.Bytes(d);
        o.Send(m_net, m_packet);
        return true;
    }

    bool Login()
    {
        var msg = TdsMessage.Read(m_net);
        if (msg == null || msg.Type != 0x10) return false;
        var r = new TdsIn(msg.Data, 4);
        uint version = (uint)r.I32();
        int packet = r.I32();
        string Field(int at) { var f = new TdsIn(msg.Data, at); int ib = f.U16(), cch = f.U16(); return new TdsIn(msg.Data, ib).Ucs2(cch); }
        string user = Field(40), database = Field(68);
        var o = new TdsOut();
        try
        {
            OpenPostgres(string.IsNullOrEmpty(database) ? "master" : database.ToLowerInvariant());
        }
        catch (Exception ex)
        {
            Console.Error.WriteLine($"login {user}/{database}: {ex.Message}");
            o.Error(18456, 14, $"Login failed for user '{user}': {ex.Message}");
            o.Done(0xFD, 0x02, 0, 0);
            o.Send(m_net, m_packet);
            return false;
        }
        o.EnvChange(1, database, "master");
        o.Collation();
        o.EnvChange(2, "us_english", "");
        o.Token(0xAD, t =>
        {
            t.U8(1);
            t.U8((int)(version >> 24)); t.U8((int)(version >> 16) & 0xFF); t.U8((int)(version >> 8) & 0xFF); t.U8((int)version & 0xFF);
            t.BVarChar("Microsoft SQL Server"); t.U8(11); t.U8(0); t.U8(0x08); t.U8(0x34);
        });
        if (packet >= 512 && packet <= 32767) m_packet = packet;
        o.EnvChange(4, m_packet.ToString(), "4096");
        o.Done(0xFD, 0, 0, 0);
        o.Send(m_net, m_packet);
        return true;
    }

    /// <summary>Opens the PostgreSQL database that the Initial Catalog names, making it on first use.</summary>
    void OpenPostgres(string db)
    {
        var csb = new NpgsqlConnectionStringBuilder(m_cfg["Postgres"]) { Database = db, IncludeErrorDetail = true, Pooling = false, Options = "-c DateStyle=ISO,MDY" };
        m_pg = new NpgsqlConnection(csb.ConnectionString);
        try
        {
            m_pg.Open();
        }
        catch (PostgresException ex) when (ex.SqlState == "3D000")
        {
            csb.Database = "postgres";
            using (var admin = new NpgsqlConnection(csb.ConnectionString))
            {
                admin.Open();
                try { new NpgsqlCommand($"CREATE DATABASE \"{db.Replace("\"", "\"\"")}\"", admin).ExecuteNonQuery(); }
                catch (PostgresException e2) when (e2.SqlState == "42P04") { }
            }
            m_pg.Open();
        }
        m_names = NameMap.For(db, m_pg);
    }

    void Reset()
    {
        if (m_tranCount > 0) Run("ROLLBACK");
        m_tranCount = 0;
        m_fmtOnly = false;
    }

    #endregion

    #region Requests

    void Batch(byte[] data, TdsOut o)
    {
        var r = new TdsIn(data);
        r.SkipAllHeaders();
        RunSql(r.Ucs2((data.Length - r.Pos) / 2), null, o, 0xFD);
    }

    void Rpc(byte[] data, TdsOut o)
    {
        var r = new TdsIn(data);
        r.SkipAllHeaders();
        while (!r.End)
        {
            int len = r.U16();
            string name = len == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "sp_prepared") : r.Ucs2(len);
            r.U16();
            var ps = new List<RpcParam>();
            while (!r.End)
            {
                if (data[r.Pos] is 0xFF or 0xFE) { r.Pos++; break; }
                var p = new RpcParam { Name = r.BVarChar(), Status = r.U8(), Ordinal = ps.Count };
                p.Value = r.TypedValue(out p.Type);
                ps.Add(p);
            }
            var part = new TdsOut();
            try
            {
                Call(name, ps, part);
                o.Append(part);
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine($"{ex.Message}\n  in procedure: {name}");
                Fail(o, ex, 0xFE, name);
            }
        }
    }

    /// <summary>A procedure call: sp_executesql, sp_fkeys, or the PostgreSQL function of that name.</summary>
    void Call(string name, List<RpcParam> ps, TdsOut o)
    {
        string proc = name.Replace("[", "").Replace("]", "");
        if (proc.StartsWith("dbo.", StringComparison.OrdinalIgnoreCase)) proc = proc.Substring(4);
        var args = ps.Where(p => (p.Status & 2) == 0).ToList();
        int status = 0;
        var outputs = new List<(RpcParam p, object v)>();
        if (proc.StartsWith('#'))
        {
            var values = args.ToDictionary(p => p.Name.TrimEnd(), p => p.Value, StringComparer.OrdinalIgnoreCase);
            if (!RunTempProc(proc, values, o)) status = 1;
        }
        else if (proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
        {
            var values = args.Skip(2).Where(p => p.Name != "").ToDictionary(p => p.Name.TrimEnd(), p => p.Value, StringComparer.OrdinalIgnoreCase);
            if (!RunSql(Convert.ToString(args[0].Value), values, o, 0xFF)) status = 1;
        }
        else if (proc.Equals("sp_fkeys", StringComparison.OrdinalIgnoreCase))
        {
            var values = args.ToDictionary(p => p.Name.TrimEnd(), p => p.Value, StringComparer.OrdinalIgnoreCase);
            if (!RunSql(FKeysSql, values, o, 0xFF)) status = 1;
        }
        else
        {
            var fn = FindFunction(proc, args);
            var sql = new StringBuilder();
            var values = new List<object>();
            foreach (var p in args)
            {
                int a = fn.Arg(p.Name);
                if (fn.Modes[a] == "o") continue;
                if (sql.Length > 0) sql.Append(", ");
                values.Add(p.Value);
                sql.Append($"\"{fn.ArgNames[a]}\" => CAST(${values.Count} AS {fn.Types[a]})");
            }
            string call = $"\"{fn.Schema}\".\"{fn.Name}\"({sql})";
            bool hasOut = fn.Modes.Any(m => m is "o" or "b");
            if (fn.RetType == "refcursor")
                Cursors(call, values, o);
            else if (fn.RetSet || fn.Modes.Contains("t"))
                Send(Query($"SELECT * FROM {call}", values), o, 0xFF);
            else if (hasOut)
            {
                var res = Query($"SELECT * FROM {call}", values)[0];
                foreach (var p in ps.Where(p => (p.Status & 1) != 0))
                {
                    int c = res.Cols.FindIndex(col => col.Name.Equals(p.Name.TrimStart('@').TrimEnd(), StringComparison.OrdinalIgnoreCase));
                    if (c >= 0 && res.Rows.Count > 0) outputs.Add((p, res.Rows[0][c]));
                }
            }
            else if (fn.RetType == "void")
                Query($"SELECT {call}", values);
            else
            {
                var res = Query($"SELECT {call} AS \"{proc}\"", values);
                Send(res, o, 0xFF);
                var v = res[0].Rows.Count > 0 ? res[0].Rows[0][0] : null;
                if (v is short or int or long) status = Convert.ToInt32(v);
            }
        }
        o.ReturnStatus(status);
        foreach (var (p, v) in outputs) o.ReturnValue(p.Ordinal, TdsColumn.ForClientType(p.Name, p.Type), v);
        o.Done(0xFE, 0, 0, 0);
    }

    /// <summary>A function returning refcursor(s), PostgreSQL's way to hand back several result sets: within a transaction
    /// (its own when the client has none open) each cursor's rows go back as a result set, in the order returned.</summary>
    void Cursors(string call, List<object> values, TdsOut o)
    {
        bool mine = m_tranCount == 0;
        if (mine) Run("BEGIN");
        try
        {
            foreach (var row in Query($"SELECT * FROM {call}", values)[0].Rows)
            {
                string cursor = "\"" + Convert.ToString(row[0]).Replace("\"", "\"\"") + "\"";
                var res = Query($"FETCH ALL FROM {cursor}", Array.Empty<object>());
                if (m_fmtOnly) CursorIdentity(Convert.ToString(row[0]), res[0].Cols);
                Send(res, o, 0xFF);
                Run($"CLOSE {cursor}");
            }
            if (mine) Run("COMMIT");
        }
        catch when (mine && m_pg.State == System.Data.ConnectionState.Open)
        {
            Run("ROLLBACK");
            throw;
        }
    }

    /// <summary>A FETCH tells no table: the identity columns of the table that the cursor's "SELECT * FROM table" reads.</summary>
    void CursorIdentity(string cursor, List<TdsColumn> cols)
    {
        var ids = Query(@"SELECT a.attname::text FROM pg_cursors c, pg_attribute a
WHERE c.name = $1 AND a.attrelid = to_regclass(substring(c.statement FROM '^\s*SELECT \* FROM (\w+)')) AND a.attidentity <> ''", new object[] { cursor })[0].Rows;
        foreach (var c in cols) c.Identity = ids.Any(r => c.Name.Equals((string)r[0], StringComparison.OrdinalIgnoreCase));
    }

    const string FKeysSql = @"SELECT current_database() AS ""PKTABLE_QUALIFIER"", pn.nspname AS ""PKTABLE_OWNER"", pt.relname AS ""PKTABLE_NAME"",
  pa.attname AS ""PKCOLUMN_NAME"", current_database() AS ""FKTABLE_QUALIFIER"", fn.nspname AS ""FKTABLE_OWNER"", ft.relname AS ""FKTABLE_NAME"",
  fa.attname AS ""FKCOLUMN_NAME"", k.i::smallint AS ""KEY_SEQ"", (CASE c.confupdtype WHEN 'c' THEN 0 ELSE 1 END)::smallint AS ""UPDATE_RULE"",
  (CASE c.confdeltype WHEN 'c' THEN 0 ELSE 1 END)::smallint AS ""DELETE_RULE"", c.conname AS ""FK_NAME"", pk.conname AS ""PK_NAME"", 7::smallint AS ""DEFERRABILITY""
FROM pg_constraint c
  JOIN pg_class pt ON pt.oid = c.confrelid JOIN pg_namespace pn ON pn.oid = pt.relnamespace
  JOIN pg_class ft ON ft.oid = c.conrelid JOIN pg_namespace fn ON fn.oid = ft.relnamespace
  CROSS JOIN LATERAL unnest(c.confkey, c.conkey) WITH ORDINALITY AS k(pkcol, fkcol, i)
  JOIN pg_attribute pa ON pa.attrelid = c.confrelid AND pa.attnum = k.pkcol
  JOIN pg_attribute fa ON fa.attrelid = c.conrelid AND fa.attnum = k.fkcol
  LEFT JOIN pg_constraint pk ON pk.conrelid = c.confrelid AND pk.contype = 'p'
WHERE c.contype = 'f' AND pt.relname = lower(@pktable_name)
ORDER BY 7, 9";

    sealed class Function
    {
        public string Schema, Name, RetType;
        public bool RetSet;
        public string[] ArgNames, Modes, Types;
        // SQL Server compares @names ignoring trailing blanks.
        public int Arg(string name) => Array.FindIndex(ArgNames, n => n.Equals(name.TrimStart('@').TrimEnd(), StringComparison.OrdinalIgnoreCase));
    }

    /// <summary>The function of that name (any case) whose parameters take every @name the call gives.</summary>
    Function FindFunction(string proc, List<RpcParam> args)
    {
        const string sql = @"SELECT n.nspname, p.proname, p.proretset, format_type(p.prorettype, NULL),
  coalesce(p.proargnames, '{}'), coalesce(p.proargmodes::text[], array_fill('i'::text, ARRAY[p.pronargs])),
  ARRAY(SELECT format_type(t, NULL) FROM unnest(coalesce(p.proallargtypes, p.proargtypes::oid[])) WITH ORDINALITY AS a(t, i) ORDER BY i)
FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace
WHERE lower(p.proname) = lower($1) AND n.nspname NOT IN ('pg_catalog', 'information_schema')";
        var found = Query(sql, new object[] { proc })[0].Rows.Select(r => new Function
        {
            Schema = (string)r[0], Name = (string)r[1], RetSet = (bool)r[2], RetType = (string)r[3],
            ArgNames = (string[])r[4], Modes = (string[])r[5], Types = (string[])r[6]
        }).ToList();
        if (found.Count == 0) throw new TdsError(2812, $"Could not find stored procedure '{proc}'.");
        foreach (var f in found)
        {
            if (f.ArgNames.Length < f.Modes.Length) f.ArgNames = f.ArgNames.Concat(Enumerable.Repeat("", f.Modes.Length - f.ArgNames.Length)).ToArray();
            if (args.All(p => f.Arg(p.Name) is int a && a >= 0 && (f.Modes[a] is "i" or "b" || (f.Modes[a] == "o" && (p.Status & 1) != 0)))) return f;
        }
        var wrong = args.FirstOrDefault(p => found[0].Arg(p.Name) < 0);
        throw new TdsError(8145, $"{wrong?.Name ?? "A parameter"} is not a parameter for procedure {proc}.");
    }

    void TransactionRequest(byte[] data, TdsOut o)
    {
        var r = new TdsIn(data);
        r.SkipAllHeaders();
        int request = r.U16();
        switch (request)
        {
            case 5:
                int iso = r.U8();
                Begin(o, iso switch { 1 => "READ UNCOMMITTED", 2 => "READ COMMITTED", 3 or 5 => "REPEATABLE READ", 4 => "SERIALIZABLE", _ => "" });
                break;
            case 7:
            case 8:
                string name = r.BVarChar();
                int flags = r.End ? 0 : r.U8();
                if (request == 8 && name != "" && m_tranCount > 0) { Run($"ROLLBACK TO SAVEPOINT \"{name}\""); break; }
                if (request == 7) Commit(o); else Rollback(o);
                if ((flags & 1) != 0) Begin(o, "");
                break;
            case 9:
                Run($"SAVEPOINT \"{r.BVarChar()}\"");
                break;
            default:
                throw new NotSupportedException($"transaction request {request}");
        }
        o.Done(0xFD, 0, 0, 0);
    }

    #endregion

    #region Statements

    /// <summary>Runs a batch statement by statement; stops at the first error, which goes back as an ERROR token.</summary>
    bool RunSql(string batch, Dictionary<string, object> args, TdsOut o, byte done)
    {
        if (Backup(ref batch, o, done) is bool backup) return backup;
        if (TempProcBatch(batch, o, done) is bool temp) return temp;
        foreach (var st in Translator.Translate(batch, args?.Keys))
        {
            var part = new TdsOut();
            try
            {
                switch (st.Kind)
                {
                    case StmtKind.FmtOnlyOn: m_fmtOnly = true; break;
                    case StmtKind.FmtOnlyOff: m_fmtOnly = false; break;
                    case StmtKind.Begin: Begin(part, ""); part.Done(done, 0, 0, 0); break;
                    case StmtKind.Commit: Commit(part); part.Done(done, 0, 0, 0); break;
                    case StmtKind.Rollback: Rollback(part); part.Done(done, 0, 0, 0); break;
                    case StmtKind.Sql:
                        bool select = st.Verb is "SELECT" or "WITH" or "VALUES";
                        if (m_fmtOnly && !select) break;
                        var res = Query(m_fmtOnly ? $"SELECT * FROM ({st.Sql}) AS q LIMIT 0" : st.Sql, st.Params.Select(p => args[p]).ToList(), st.Names);
                        if (res.Count == 0 || res[^1].Cols.Count == 0)
                        {
                            long n = res.Count > 0 ? res[^1].Affected : -1;
                            int cmd = st.Verb switch { "INSERT" => 0xC3, "UPDATE" => 0xC5, "DELETE" => 0xC4, _ => 0 };
                            part.Done(done, n >= 0 && cmd != 0 ? 0x10 : 0, cmd, Math.Max(0, n));
                        }
                        else Send(res, part, done);
                        if (st.Ddl) m_names.Learn(st.Names, m_pg);
                        break;
                }
                o.Append(part);
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine($"{ex.Message}\n  in: {st.Sql}");
                Fail(o, ex, done, "");
                return false;
            }
        }
        return true;
    }

    sealed class Result
    {
        public List<TdsColumn> Cols = new();
        public List<object[]> Rows = new();
        public long Affected = -1;
    }

    /// <summary>Runs one PostgreSQL statement with $1.. values and reads all it gives back. In a client
    /// transaction the statement runs under a savepoint, so that a failure spoils only itself, as on SQL Server.</summary>
    List<Result> Query(string sql, IList<object> values, Dictionary<string, string> names = null)
    {
        bool savepoint = m_tranCount > 0;
        if (savepoint) Run("SAVEPOINT tds_statement");
        try
        {
            var list = new List<Result>();
            using (var cmd = new NpgsqlCommand(sql, m_pg) { CommandTimeout = 0 })
            {
                foreach (var v in values)
                    cmd.Parameters.Add(v is string or null or DBNull ? new NpgsqlParameter { Value = v ?? DBNull.Value, NpgsqlDbType = NpgsqlDbType.Unknown } : new NpgsqlParameter { Value = v });
                using var rd = cmd.ExecuteReader(m_fmtOnly ? System.Data.CommandBehavior.KeyInfo : System.Data.CommandBehavior.Default);
                do
                {
                    var res = new Result();
                    for (int i = 0; i < rd.FieldCount; i++) res.Cols.Add(TdsColumn.ForPostgres(ColumnName(rd.GetName(i), names), rd.GetDataTypeName(i)));
                    // Schema requests (SET FMTONLY ON: FillSchema, SqlCommandBuilder) learn identity, key and base columns, as from SQL Server.
                    if (m_fmtOnly && rd.FieldCount > 0)
                        foreach (var (c, col) in rd.GetColumnSchema().Zip(res.Cols))
                        {
                            col.Identity = c.IsIdentity == true;
                            col.Key = c.IsKey == true;
                            if (!string.IsNullOrEmpty(c.BaseTableName)) (col.BaseTable, col.BaseColumn) = (m_names.Get(c.BaseTableName) ?? c.BaseTableName, c.BaseColumnName);
                        }
                    while (rd.Read())
                    {
                        var row = new object[rd.FieldCount];
                        rd.GetValues(row);
                        res.Rows.Add(row);
                    }
                    list.Add(res);
                } while (rd.NextResult());
                if (list.Count > 0) list[^1].Affected = rd.RecordsAffected;
            }
            if (savepoint) Run("RELEASE SAVEPOINT tds_statement");
            return list;
        }
        catch when (savepoint && m_pg.State == System.Data.ConnectionState.Open)
        {
            Run("ROLLBACK TO SAVEPOINT tds_statement");
            Run("RELEASE SAVEPOINT tds_statement");
            throw;
        }
    }

    void Run(string sql)
    {
        using var cmd = new NpgsqlCommand(sql, m_pg);
        cmd.ExecuteNonQuery();
    }

    /// <summary>Sends result sets: COLMETADATA, ROWs and a DONE (or DONEINPROC) each.</summary>
    static void Send(List<Result> results, TdsOut o, byte done)
    {
        foreach (var res in results.Where(r => r.Cols.Count > 0))
        {
            foreach (var c in res.Cols.Where(c => c.Kind == Kind.Dec && c.Scale == 255))
            {
                int i = res.Cols.IndexOf(c);
                c.Scale = (byte)res.Rows.Select(r => r[i] is decimal d ? (decimal.GetBits(d)[3] >> 16) & 0xFF : 0).DefaultIfEmpty(0).Max();
            }
            o.ColMetaData(res.Cols);
            o.BrowseInfo(res.Cols);
            foreach (var row in res.Rows)
            {
                o.U8(0xD1);
                for (int i = 0; i < row.Length; i++) o.Value(res.Cols[i], row[i]);
            }
            o.Done(done, 0x10, 0xC1, res.Rows.Count);
        }
    }

    /// <summary>A name PostgreSQL folded to lower case goes back as the SQL text wrote it.</summary>
    string ColumnName(string pg, Dictionary<string, string> local)
    {
        if (pg.ToLowerInvariant() != pg) return pg;
        string mine = local != null && local.TryGetValue(pg, out var l) ? l : null;
        string known = m_names.Get(pg);
        if (mine != null && (!Translator.IsCaps(mine) || known == null)) return mine;
        return known ?? mine ?? pg;
    }

    #endregion

    #region Transactions

    byte[] Descriptor() => BitConverter.GetBytes(m_tranId);

    void Begin(TdsOut o, string isolation)
    {
        if (m_tranCount++ > 0) return;
        Run(isolation == "" ? "BEGIN" : "BEGIN ISOLATION LEVEL " + isolation);
        m_tranId++;
        o.EnvChangeBytes(8, Descriptor(), Array.Empty<byte>());
    }

    void Commit(TdsOut o)
    {
        if (m_tranCount == 0) throw new TdsError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        if (--m_tranCount > 0) return;
        Run("COMMIT");
        o.EnvChangeBytes(9, Array.Empty<byte>(), Descriptor());
    }

    void Rollback(TdsOut o)
    {
        if (m_tranCount == 0) throw new TdsError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        m_tranCount = 0;
        Run("ROLLBACK");
        o.EnvChangeBytes(10, Array.Empty<byte>(), Descriptor());
    }

    #endregion

    /// <summary>An error goes back as an ERROR token (SqlClient raises it as SqlException) and a DONE marked error.</summary>
    static void Fail(TdsOut o, Exception ex, byte done, string proc)
    {
        int number = ex switch
        {
            TdsError t => t.Number,
            PostgresException p => p.SqlState switch
            {
                "23505" => 2627, "23503" => 547, "23502" => 515, "40P01" => 1205, "42P01" => 208, "42703" => 207, "22012" => 8134, _ => 50000
            },
            _ => 50000
        };
        string message = ex is PostgresException pe ? pe.MessageText : ex.Message;
        o.Error(number, 16, message, proc);
        if (done == 0xFE) o.ReturnStatus(-6);
        o.Done(done, 0x02, 0, 0);
    }
}

/// <summary>An error with a SQL Server error number.</summary>
sealed class TdsError : Exception
{
    public readonly int Number;
    public TdsError(int number, string message) : base(message) { Number = number; }
}

/// <summary>
/// The case in which names were written, per database: PostgreSQL folds unquoted names to lower case, and the
/// program reads columns by the names its SQL and the scripts wrote. Kept in table tds_names of the database.
/// </summary>
sealed partial class NameMap
{
    static readonly Dictionary<string, NameMap> s_maps = new();
    readonly Dictionary<string, string> m_names = new();

    static readonly string[] s_setup =
    {
        "CREATE TABLE IF NOT EXISTS tds_names (lname text PRIMARY KEY, name text NOT NULL)",
        @"CREATE OR REPLACE FUNCTION tds_identity() RETURNS bigint LANGUAGE plpgsql AS $$
BEGIN RETURN lastval(); EXCEPTION WHEN object_not_in_prerequisite_state THEN RETURN NULL; END $$",
        @"DO $$ BEGIN
  IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '+' AND oprleft = 'text'::regtype AND oprright = 'text'::regtype) THEN
    CREATE OPERATOR + (LEFTARG = text, RIGHTARG = text, FUNCTION = textcat);
  END IF;
END $$"
    };

    /// <summary>The map of a database; the first session of a new database also adds the objects that the T-SQL forms need.</summary>
    public static NameMap For(string db, NpgsqlConnection pg)
    {
        lock (s_maps)
        {
            if (Translator.Keywords.Count == 0)
                using (var rd = new NpgsqlCommand("SELECT word FROM pg_get_keywords()", pg).ExecuteReader())
                    while (rd.Read()) Translator.Keywords.Add(rd.GetString(0));
            bool ready = new NpgsqlCommand("SELECT to_regproc('tds_identity') IS NOT NULL", pg).ExecuteScalar() is true;
            if (ready && s_maps.TryGetValue(db, out var map)) return map;
            if (!ready)
                foreach (var sql in s_setup) new NpgsqlCommand(sql, pg).ExecuteNonQuery();
            map = new NameMap();
            using (var rd = new NpgsqlCommand("SELECT lname, name FROM tds_names", pg).ExecuteReader())
                while (rd.Read()) map.m_names[rd.GetString(0)] = rd.GetString(1);
            s_maps[db] = map;
            return map;
        }
    }

    public string Get(string lower) { lock (m_names) return m_names.TryGetValue(lower, out var v) ? v : null; }

    /// <summary>Keeps the names a CREATE or ALTER statement wrote with capitals.</summary>
    public void Learn(Dictionary<string, string> words, NpgsqlConnection pg)
    {
        var changed = new List<string>();
        lock (m_names)
        {
            foreach (var w in words.Values)
            {
                var had = m_names.GetValueOrDefault(w.ToLowerInvariant());
                Translator.Learn(m_names, w);
                if (m_names[w.ToLowerInvariant()] != had) changed.Add(w);
            }
        }
        if (changed.Count == 0) return;
        changed = changed.Select(w => w.ToLowerInvariant()).Distinct().Select(Get).ToList();
        using var cmd = new NpgsqlCommand(@"INSERT INTO tds_names SELECT lower(n), n FROM unnest($1) AS n
ON CONFLICT (lname) DO UPDATE SET name = EXCLUDED.name", pg);
        cmd.Parameters.Add(new NpgsqlParameter { Value = changed.ToArray() });
        cmd.ExecuteNonQuery();
    }
}
