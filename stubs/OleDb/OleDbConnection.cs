// Stand-in for System.Data.OleDb on Jet, not the real provider (Mono's throws, and there is no
// Jet here): OleDbConnection, OleDbTransaction and OleDbSchemaGuid. The Data Source of a Jet
// connection string (Provider=Microsoft.Jet.OLEDB.4.0;Data Source=x.mdb;...) names a SQLite file,
// opened through Mono.Data.Sqlite with its foreign keys enforced. Jet's workgroup settings (User
// ID, Password, System Database) have nothing to check on SQLite and are not read.
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public static class OleDbSchemaGuid
    {
        /// <summary>DBSCHEMA_COLUMNS: restrictions are catalog, schema, table, column.</summary>
        public static readonly Guid Columns = new Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d");
    }

    public sealed class OleDbConnection : DbConnection
    {
        private string m_szConnect = "";
        private SqliteConnection m_cnSqlite;

        static OleDbConnection()
        {
            SqliteFunction.RegisterFunction(typeof(JetNow));
            SqliteFunction.RegisterFunction(typeof(JetDate));
            SqliteFunction.RegisterFunction(typeof(JetDateSerial));
            SqliteFunction.RegisterFunction(typeof(JetTimeSerial));
        }

        public OleDbConnection() { }

        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        internal SqliteConnection Sqlite { get { return m_cnSqlite; } }
        internal OleDbTransaction PendingTransaction { get; set; }

        public override string ConnectionString
        {
            get { return m_szConnect; }
            set
            {
                if (m_cnSqlite != null) throw new InvalidOperationException("Not allowed to change the 'ConnectionString' property. The connection's current state is open.");
                m_szConnect = value ?? "";
            }
        }

        public override string Database { get { return ""; } }

        public override string DataSource
        {
            get
            {
                DbConnectionStringBuilder objBuilder = new DbConnectionStringBuilder { ConnectionString = m_szConnect };
                object objSource;
                return objBuilder.TryGetValue("Data Source", out objSource) ? Convert.ToString(objSource) : "";
            }
        }

        public override string ServerVersion
        {
            get
            {
                if (m_cnSqlite == null) throw new InvalidOperationException("Invalid operation. The connection is closed.");
                return m_cnSqlite.ServerVersion;
            }
        }

        public override ConnectionState State { get { return m_cnSqlite == null ? ConnectionState.Closed : ConnectionState.Open; } }

        public override void ChangeDatabase(string value)
        {
            throw new NotSupportedException("A Jet database is one file: open another connection for '" + value + "'.");
        }

        public override void Open()
        {
            if (m_cnSqlite != null) throw new InvalidOperationException("The connection was not closed. The connection's current state is open.");
            DbConnectionStringBuilder objBuilder = new DbConnectionStringBuilder { ConnectionString = m_szConnect };
            object objProvider;
            string szProvider = objBuilder.TryGetValue("Provider", out objProvider) ? Convert.ToString(objProvider) : "";
            if (!szProvider.StartsWith("Microsoft.Jet.OLEDB", StringComparison.OrdinalIgnoreCase) && !szProvider.StartsWith("Microsoft.ACE.OLEDB", StringComparison.OrdinalIgnoreCase))
                throw new NotSupportedException("The OleDb stand-in serves Jet databases only, not the provider '" + szProvider + "'.");

            string szFile = DataSource;
            if (szFile.Length == 0 || !File.Exists(szFile))
                throw new FileNotFoundException("Could not find file '" + Path.GetFullPath(szFile.Length == 0 ? "." : szFile) + "'.", szFile);

            SqliteConnectionStringBuilder objSqlite = new SqliteConnectionStringBuilder { DataSource = szFile, FailIfMissing = true };
            SqliteConnection cn = new SqliteConnection(objSqlite.ToString());
            cn.Open();
            // Jet always enforces a database's relationships (cascades included); SQLite only when asked.
            using (SqliteCommand cmd = new SqliteCommand("PRAGMA foreign_keys = ON", cn)) cmd.ExecuteNonQuery();
            m_cnSqlite = cn;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open));
        }

        public override void Close()
        {
            if (m_cnSqlite == null) return;
            // Closing with a transaction pending rolls it back, as in Jet.
            if (PendingTransaction != null) PendingTransaction.Rollback();
            m_cnSqlite.Close();
            m_cnSqlite.Dispose();
            m_cnSqlite = null;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed));
        }

        public new OleDbTransaction BeginTransaction() { return (OleDbTransaction)BeginDbTransaction(IsolationLevel.ReadCommitted); }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (m_cnSqlite == null) throw new InvalidOperationException("BeginTransaction requires an open and available Connection. The connection's current state is closed.");
            if (PendingTransaction != null) throw new InvalidOperationException("OleDbConnection does not support parallel transactions.");
            PendingTransaction = new OleDbTransaction(this, m_cnSqlite.BeginTransaction(), isolationLevel == IsolationLevel.Unspecified ? IsolationLevel.ReadCommitted : isolationLevel);
            return PendingTransaction;
        }

        public new OleDbCommand CreateCommand() { return new OleDbCommand("", this); }

        protected override DbCommand CreateDbCommand() { return CreateCommand(); }

        /// <summary>
        /// The Columns rowset: one row a column of each table and query, in column order, limited by
        /// the restrictions catalog, schema, table, column (Nothing for any).
        /// </summary>
        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            if (m_cnSqlite == null) throw new InvalidOperationException("GetOleDbSchemaTable requires an open and available Connection. The connection's current state is closed.");
            if (schema != OleDbSchemaGuid.Columns) throw new ArgumentException("The OleDb stand-in reads the Columns schema rowset only.", "schema");
            string szTable = restrictions != null && restrictions.Length > 2 ? restrictions[2] as string : null;
            string szColumn = restrictions != null && restrictions.Length > 3 ? restrictions[3] as string : null;

            DataTable dt = new DataTable("Columns");
            dt.Columns.Add("TABLE_CATALOG", typeof(string));
            dt.Columns.Add("TABLE_SCHEMA", typeof(string));
            dt.Columns.Add("TABLE_NAME", typeof(string));
            dt.Columns.Add("COLUMN_NAME", typeof(string));
            dt.Columns.Add("ORDINAL_POSITION", typeof(long));
            dt.Columns.Add("COLUMN_HASDEFAULT", typeof(bool));
            dt.Columns.Add("COLUMN_DEFAULT", typeof(string));
            dt.Columns.Add("IS_NULLABLE", typeof(bool));
            dt.Columns.Add("DATA_TYPE", typeof(int));
            dt.Columns.Add("CHARACTER_MAXIMUM_LENGTH", typeof(long));

            using (SqliteCommand cmd = new SqliteCommand(
                "SELECT m.name, c.cid, c.name, c.type, c.\"notnull\", c.dflt_value FROM sqlite_master m, pragma_table_info(m.name) c " +
                "WHERE m.type IN ('table', 'view') AND m.name NOT LIKE 'sqlite\\_%' ESCAPE '\\' AND m.name NOT LIKE 'MSys%' " +
                "AND (@table IS NULL OR m.name = @table COLLATE NOCASE) AND (@column IS NULL OR c.name = @column COLLATE NOCASE) " +
                "ORDER BY m.name COLLATE NOCASE, c.cid", m_cnSqlite))
            {
                cmd.Parameters.Add(new SqliteParameter("@table", (object)szTable ?? DBNull.Value));
                cmd.Parameters.Add(new SqliteParameter("@column", (object)szColumn ?? DBNull.Value));
                using (SqliteDataReader dr = cmd.ExecuteReader())
                {
                    while (dr.Read())
                    {
                        string szType = dr.IsDBNull(3) ? "" : dr.GetString(3);
                        DataRow row = dt.NewRow();
                        row["TABLE_NAME"] = dr.GetString(0);
                        row["COLUMN_NAME"] = dr.GetString(2);
                        row["ORDINAL_POSITION"] = Convert.ToInt64(dr.GetValue(1)) + 1;
                        row["COLUMN_HASDEFAULT"] = !dr.IsDBNull(5);
                        if (!dr.IsDBNull(5)) row["COLUMN_DEFAULT"] = Convert.ToString(dr.GetValue(5));
                        row["IS_NULLABLE"] = Convert.ToInt64(dr.GetValue(4)) == 0;
                        row["DATA_TYPE"] = JetTypes.OleDbCode(szType);
                        if (JetTypes.FromDeclared(szType) == typeof(string)) row["CHARACTER_MAXIMUM_LENGTH"] = TextLength(szType);
                        dt.Rows.Add(row);
                    }
                }
            }
            return dt;
        }

        // TEXT(n) holds n characters; TEXT alone 255; MEMO and the long types report 0, as Jet does.
        private static long TextLength(string szType)
        {
            int nOpen = szType.IndexOf('(');
            if (nOpen >= 0) return long.Parse(szType.Substring(nOpen + 1, szType.IndexOf(')') - nOpen - 1).Split(',')[0].Trim());
            string s = szType.Trim().ToUpperInvariant();
            return s == "TEXT" || s == "VARCHAR" || s == "CHAR" ? 255 : 0;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }
    }

    public sealed class OleDbTransaction : DbTransaction
    {
        private OleDbConnection m_cn;
        private readonly IsolationLevel m_nLevel;

        internal OleDbTransaction(OleDbConnection cn, SqliteTransaction objSqlite, IsolationLevel nLevel)
        {
            m_cn = cn;
            Sqlite = objSqlite;
            m_nLevel = nLevel;
        }

        internal SqliteTransaction Sqlite { get; private set; }

        /// <summary>The connection, until Commit or Rollback ends the transaction.</summary>
        public new OleDbConnection Connection { get { return m_cn; } }

        protected override DbConnection DbConnection { get { return m_cn; } }

        public override IsolationLevel IsolationLevel { get { return m_nLevel; } }

        public override void Commit()
        {
            CheckPending();
            Sqlite.Commit();
            Complete();
        }

        public override void Rollback()
        {
            CheckPending();
            Sqlite.Rollback();
            Complete();
        }

        private void CheckPending()
        {
            if (m_cn == null) throw new InvalidOperationException("This OleDbTransaction has completed; it is no longer usable.");
        }

        private void Complete()
        {
            Sqlite.Dispose();
            m_cn.PendingTransaction = null;
            m_cn = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && m_cn != null) Rollback();
            base.Dispose(disposing);
        }
    }
}
