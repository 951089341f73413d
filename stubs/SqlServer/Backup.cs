// Stand-in for SQL Server: the backup statements that SQLServerBackupRestore sends (BACKUP DATABASE .. TO DISK,
// RESTORE HEADERONLY / FILELISTONLY / DATABASE, BACKUP LOG, DBCC SHRINKDATABASE) and the SysFiles table it reads.
// A backup file is a plain dump of the PostgreSQL database (pg_dump) behind a few "-- Key=Value" header lines; RESTORE
// loads it with psql into a new database that then takes the target's place. Each file holds one backup (as WITH INIT).
// A database's one file is its folder in PostgreSQL's data directory (base/<oid>).
using Npgsql;
using System.Diagnostics;
using System.Text.RegularExpressions;

namespace SqlServerStandIn;

partial class Session
{
    const string c_magic = "-- SQL Server stand-in backup: a pg_dump of one database, loaded back by psql";

    const string c_sysFiles = @"WITH sysfiles AS (SELECT 1::smallint AS fileid, 1::smallint AS groupid, (pg_database_size(oid) / 8192)::integer AS size,
  datname::text AS name, ('base/' || oid)::text AS filename FROM pg_database WHERE datname = current_database()) ";

    /// <summary>
    /// Runs a backup statement and gives true (done) or false (failed, sent as an error); gives null for any other
    /// batch, with a SELECT from SysFiles turned into one from the database's own file.
    /// </summary>
    bool? Backup(ref string batch, TdsOut o, byte done)
    {
        var t = Translator.Tokenize(batch).Where(k => k.Kind is not (Tk.Space or Tk.Comment)).ToList();
        while (t.Count > 0 && t[^1].Text == ";") t.RemoveAt(t.Count - 1);
        string W(int i) => i < t.Count && t[i].Kind == Tk.Word ? t[i].Text.ToUpperInvariant() : "";
        string Name(int i) => i < t.Count ? t[i].Text.Trim('[', ']').ToLowerInvariant() : "";
        string Str(int i) => i < t.Count && t[i].Kind == Tk.Str ? t[i].Text.Substring(1, t[i].Text.Length - 2).Replace("''", "'") : "";
        int After(int from, params string[] words)
        {
            for (int i = from; i + words.Length <= t.Count; i++)
                if (words.Select((w, k) => t[i + k].Text.Equals(w, StringComparison.OrdinalIgnoreCase)).All(b => b)) return i + words.Length;
            return -1;
        }
        string verb = W(0) + " " + W(1);
        if (verb is not ("BACKUP DATABASE" or "BACKUP LOG" or "DBCC SHRINKDATABASE" or "RESTORE HEADERONLY" or "RESTORE FILELISTONLY" or "RESTORE DATABASE"))
        {
            if (W(0) == "SELECT" && Regex.IsMatch(batch, @"\bFROM\s+(dbo\.)?\[?sysfiles\b", RegexOptions.IgnoreCase)) batch = c_sysFiles + batch;
            return null;
        }
        try
        {
            switch (verb)
            {
                case "BACKUP DATABASE":
                    {
                        string db = Name(2), name = After(3, "NAME", "=") is int n and >= 0 ? Str(n) : "";
                        BackupDatabase(db, Str(After(3, "DISK", "=")), name);
                        break;
                    }
                case "BACKUP LOG":
                case "DBCC SHRINKDATABASE":
                    // PostgreSQL keeps no log per database and gives free pages back itself: nothing to truncate or shrink.
                    Exists(Name(verb == "BACKUP LOG" ? 2 : 3), true);
                    break;
                case "RESTORE HEADERONLY":
                case "RESTORE FILELISTONLY":
                    {
                        var h = Header(Str(After(2, "DISK", "=")));
                        var res = new Result();
                        if (verb == "RESTORE HEADERONLY")
                        {
                            res.Cols.AddRange(new[] { TdsColumn.ForPostgres("BackupName", "text"), TdsColumn.ForPostgres("BackupType", "smallint"),
                                TdsColumn.ForPostgres("DatabaseName", "text"), TdsColumn.ForPostgres("BackupStartDate", "timestamp without time zone") });
                            res.Rows.Add(new object[] { h["BackupName"], (short)1, h["DatabaseName"], DateTime.Parse(h["BackupStartDate"]) });
                        }
                        else
                        {
                            res.Cols.AddRange(new[] { TdsColumn.ForPostgres("LogicalName", "text"), TdsColumn.ForPostgres("PhysicalName", "text"), TdsColumn.ForPostgres("Type", "text") });
                            res.Rows.Add(new object[] { h["LogicalName"], h["PhysicalName"], "D" });
                        }
                        Send(new List<Result> { res }, o, done);
                        return true;
                    }
                case "RESTORE DATABASE":
                    {
                        int with = After(3, "WITH");
                        var moves = new List<string>();
                        for (int i = with; i >= 0 && (i = After(i, "MOVE")) >= 0;) moves.Add(Str(i));
                        RestoreDatabase(Name(2), Str(After(3, "DISK", "=")), with >= 0 && After(with, "REPLACE") >= 0, moves);
                        break;
                    }
            }
            o.Done(done, 0, 0, 0);
            return true;
        }
        catch (Exception ex)
        {
            Console.Error.WriteLine($"{ex.Message}\n  in: {batch}");
            Fail(o, ex, done, "");
            return false;
        }
    }

    bool Exists(string db, bool must)
    {
        bool found = Query("SELECT 1 FROM pg_database WHERE datname = $1", new object[] { db })[0].Rows.Count > 0;
        if (must && !found) throw new TdsError(911, $"Database '{db}' does not exist. Make sure that the name is entered correctly.");
        return found;
    }

    void BackupDatabase(string db, string file, string name)
    {
        Exists(db, true);
        string physical = (string)Query("SELECT 'base/' || oid FROM pg_database WHERE datname = $1", new object[] { db })[0].Rows[0][0];
        FileStream fs;
        try { fs = new FileStream(file, FileMode.Create, FileAccess.Write); }
        catch (Exception ex) when (ex is IOException or UnauthorizedAccessException)
        {
            throw new TdsError(3201, $"Cannot open backup device '{file}'. Operating system error: {ex.Message}");
        }
        using (fs)
        {
            using (var w = new StreamWriter(fs, leaveOpen: true))
            {
                w.WriteLine(c_magic);
                foreach (var (k, v) in new[] { ("DatabaseName", db), ("BackupName", name), ("BackupStartDate", DateTime.Now.ToString("s")), ("LogicalName", db), ("PhysicalName", physical) })
                    w.WriteLine($"-- {k}={v}");
            }
            Tool("pg_dump", db, fs, "--no-owner", "--no-privileges");
        }
    }

    void RestoreDatabase(string db, string file, bool replace, List<string> moves)
    {
        var h = Header(file);
        foreach (var m in moves.Where(m => !m.Equals(h["LogicalName"], StringComparison.OrdinalIgnoreCase)))
            throw new TdsError(3234, $"Logical file '{m}' is not part of database '{db}'. Use RESTORE FILELISTONLY to list the logical file names.");
        bool exists = Exists(db, false);
        if (exists && !replace && h["DatabaseName"] != db)
            throw new TdsError(3154, $"The backup set holds a backup of a database other than the existing '{db}' database.");
        string temp = "tds_restore_" + Guid.NewGuid().ToString("N");
        Query($"CREATE DATABASE \"{temp}\"", Array.Empty<object>());
        try
        {
            Tool("psql", temp, null, "-X", "-q", "-v", "ON_ERROR_STOP=1", "--single-transaction", "-o", "/dev/null", "-f", file);
            if (exists)
            {
                try { Query($"DROP DATABASE \"{db.Replace("\"", "\"\"")}\"", Array.Empty<object>()); }
                catch (PostgresException ex) when (ex.SqlState == "55006")
                {
                    throw new TdsError(3101, "Exclusive access could not be obtained because the database is in use.");
                }
            }
            Query($"ALTER DATABASE \"{temp}\" RENAME TO \"{db.Replace("\"", "\"\"")}\"", Array.Empty<object>());
        }
        catch
        {
            Query($"DROP DATABASE IF EXISTS \"{temp}\"", Array.Empty<object>());
            throw;
        }
        NameMap.Forget(db);
    }

    /// <summary>The header lines of a backup file.</summary>
    static Dictionary<string, string> Header(string file)
    {
        if (!File.Exists(file)) throw new TdsError(3201, $"Cannot open backup device '{file}'. Operating system error 2(The system cannot find the file specified.).");
        var h = new Dictionary<string, string>();
        using var r = new StreamReader(file);
        if (r.ReadLine() != c_magic) throw new TdsError(3241, $"The media family on device '{file}' is incorrectly formed. SQL Server cannot process this media family.");
        for (string line; (line = r.ReadLine()) != null && line.StartsWith("-- ") && line.IndexOf('=') is int eq and > 0;)
            h[line.Substring(3, eq - 3)] = line.Substring(eq + 1);
        return h;
    }

    /// <summary>Runs pg_dump or psql on a database of the PostgreSQL server in the settings; its output goes to output.</summary>
    void Tool(string tool, string db, Stream output, params string[] args)
    {
        var csb = new NpgsqlConnectionStringBuilder(m_cfg["Postgres"]);
        var psi = new ProcessStartInfo(tool) { RedirectStandardOutput = output != null, RedirectStandardError = true, UseShellExecute = false };
        psi.Environment["PGHOST"] = csb.Host;
        psi.Environment["PGPORT"] = csb.Port.ToString();
        psi.Environment["PGUSER"] = csb.Username;
        psi.Environment["PGPASSWORD"] = csb.Password;
        foreach (var a in args.Append("-d").Append(db)) psi.ArgumentList.Add(a);
        using var p = Process.Start(psi);
        var err = p.StandardError.ReadToEndAsync();
        if (output != null) p.StandardOutput.BaseStream.CopyTo(output);
        p.WaitForExit();
        if (p.ExitCode != 0)
            throw new TdsError(3013, $"{(tool == "psql" ? "RESTORE" : "BACKUP")} DATABASE is terminating abnormally. {err.Result.Trim()}");
    }
}

partial class NameMap
{
    /// <summary>A restored database brings its own tds_names: the next login reads them afresh.</summary>
    public static void Forget(string db) { lock (s_maps) s_maps.Remove(db); }
}
