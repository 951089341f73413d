// Stand-in for SQL Server: temporary numbered procedures (CREATE PROCEDURE #name;n @p type AS ..., EXEC #name;n,
// DROP PROCEDURE #name), kept per session as SQL Server keeps them per connection, and the XML forms that
// CTournamentImportExport's tournament import runs in them: DECLARE @h int, EXEC sp_xml_preparedocument @h OUTPUT, @p,
// OPENXML(@h, 'path', flags) WITH table (the table's columns, read from the elements (flags 2) or attributes of each
// row, names matched ignoring case) and EXEC sp_xml_removedocument @h.
using System.Text.RegularExpressions;

namespace SqlServerStandIn;

partial class Session
{
    readonly Dictionary<string, string> m_tempProcs = new(StringComparer.OrdinalIgnoreCase);

    const RegexOptions c_re = RegexOptions.IgnoreCase | RegexOptions.Singleline;

    /// <summary>Keeps or drops a temporary procedure: true done, false failed (sent as an error), null any other batch.</summary>
    bool? TempProcBatch(string batch, TdsOut o, byte done)
    {
        var m = Regex.Match(batch, @"^\s*CREATE\s+PROC(?:EDURE)?\s+(#[^\s;]+)(?:\s*;\s*(\d+))?\s*(.*?)\s+AS\s+(.*)$", c_re);
        if (m.Success)
        {
            m_tempProcs[$"{m.Groups[1].Value};{(m.Groups[2].Success ? m.Groups[2].Value : "1")}"] = m.Groups[4].Value;
            o.Done(done, 0, 0, 0);
            return true;
        }
        m = Regex.Match(batch, @"^\s*DROP\s+PROC(?:EDURE)?\s+(#[^\s;]+)\s*;?\s*$", c_re);
        if (!m.Success) return null;
        var keys = m_tempProcs.Keys.Where(k => k.StartsWith(m.Groups[1].Value + ";", StringComparison.OrdinalIgnoreCase)).ToList();
        if (keys.Count == 0)
        {
            Fail(o, new TdsError(3701, $"Cannot drop the procedure '{m.Groups[1].Value}', because it does not exist or you do not have permission."), done, "");
            return false;
        }
        keys.ForEach(k => m_tempProcs.Remove(k));
        o.Done(done, 0, 0, 0);
        return true;
    }

    /// <summary>Runs a temporary procedure's body with the call's @parameters.</summary>
    bool RunTempProc(string proc, Dictionary<string, object> values, TdsOut o)
    {
        if (!m_tempProcs.TryGetValue(proc.Contains(';') ? proc : proc + ";1", out var body))
            throw new TdsError(2812, $"Could not find stored procedure '{proc}'.");
        var docs = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        body = Regex.Replace(body, @"\bDECLARE\s+@\w+\s+int\b", "", c_re);
        body = Regex.Replace(body, @"\bEXEC(?:UTE)?\s+sp_xml_preparedocument\s+(@\w+)\s+OUT(?:PUT)?\s*,\s*(@\w+)", x => { docs[x.Groups[1].Value] = x.Groups[2].Value; return ""; }, c_re);
        body = Regex.Replace(body, @"\bEXEC(?:UTE)?\s+sp_xml_removedocument\s+@\w+", "", c_re);
        body = Regex.Replace(body, @"\bOPENXML\s*\(\s*(@\w+)\s*,\s*'([^']*)'\s*(?:,\s*(\d+)\s*)?\)\s*WITH\s+([\w\[\]\.]+)", x =>
            OpenXml(docs[x.Groups[1].Value], x.Groups[2].Value, x.Groups[3].Success ? int.Parse(x.Groups[3].Value) : 0, x.Groups[4].Value), c_re);
        return RunSql(body, values, o, 0xFF);
    }

    /// <summary>OPENXML(..) WITH table as PostgreSQL's XMLTABLE over the document in parameter xml.</summary>
    string OpenXml(string xml, string path, int flags, string table)
    {
        table = table.Replace("[", "").Replace("]", "");
        if (table.StartsWith("dbo.", StringComparison.OrdinalIgnoreCase)) table = table.Substring(4);
        var cols = Query(@"SELECT a.attname::text, format_type(a.atttypid, a.atttypmod) FROM pg_attribute a
WHERE a.attrelid = to_regclass(lower($1)) AND a.attnum > 0 AND NOT a.attisdropped ORDER BY a.attnum", new object[] { table })[0].Rows;
        if (cols.Count == 0) throw new TdsError(208, $"Invalid object name '{table}'.");
        string node = (flags & 2) != 0 ? "*" : "@*";
        var list = cols.Select(c => $"\"{c[0]}\" {c[1]} PATH '{node}[translate(local-name(), ''ABCDEFGHIJKLMNOPQRSTUVWXYZ'', ''abcdefghijklmnopqrstuvwxyz'') = ''{c[0]}'']'");
        return $"XMLTABLE('{path.Replace("'", "''")}' PASSING CAST({xml} AS xml) COLUMNS {string.Join(", ", list)}) AS openxml";
    }
}
