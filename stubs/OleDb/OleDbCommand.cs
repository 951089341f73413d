// Stand-in for System.Data.OleDb on Jet, not the real provider: OleDbCommand. Text commands are
// Jet SQL (see JetSql), ? parameters by position. A stored procedure is Jet's saved parameter
// query: CREATE PROCEDURE name (params) AS statement keeps it in the file's MSysProcedures table
// (WITHOUT ROWID, so that keeping one leaves @@IDENTITY as it was), and
// CommandType.StoredProcedure runs it with the command's parameters in the declared order.
using System.Collections.Generic;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbCommand : DbCommand
    {
        private const string mc_szProcedures = "MSysProcedures";

        private string m_szText = "";
        private CommandType m_nType = CommandType.Text;
        private int m_nTimeout = 30;
        private OleDbConnection m_cn;
        private OleDbTransaction m_objTrans;
        private readonly OleDbParameterCollection m_colParams = new OleDbParameterCollection();
        private SqliteCommand m_cmdActive;

        public OleDbCommand() { }

        public OleDbCommand(string cmdText) { m_szText = cmdText ?? ""; }

        public OleDbCommand(string cmdText, OleDbConnection connection) : this(cmdText) { m_cn = connection; }

        public OleDbCommand(string cmdText, OleDbConnection connection, OleDbTransaction transaction) : this(cmdText, connection) { m_objTrans = transaction; }

        public override string CommandText { get { return m_szText; } set { m_szText = value ?? ""; } }

        public override int CommandTimeout
        {
            get { return m_nTimeout; }
            set
            {
                if (value < 0) throw new ArgumentException("Invalid CommandTimeout value " + value + "; the value must be >= 0.");
                m_nTimeout = value;
            }
        }

        public override CommandType CommandType { get { return m_nType; } set { m_nType = value; } }
        public override bool DesignTimeVisible { get; set; } = true;
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.Both;

        public new OleDbConnection Connection { get { return m_cn; } set { m_cn = value; } }
        protected override DbConnection DbConnection { get { return m_cn; } set { m_cn = (OleDbConnection)value; } }

        public new OleDbTransaction Transaction { get { return m_objTrans; } set { m_objTrans = value; } }
        protected override DbTransaction DbTransaction { get { return m_objTrans; } set { m_objTrans = (OleDbTransaction)value; } }

        public new OleDbParameterCollection Parameters { get { return m_colParams; } }
        protected override DbParameterCollection DbParameterCollection { get { return m_colParams; } }

        public new OleDbParameter CreateParameter() { return new OleDbParameter(); }
        protected override DbParameter CreateDbParameter() { return CreateParameter(); }

        public override void Cancel()
        {
            SqliteCommand cmd = m_cmdActive;
            if (cmd != null) cmd.Cancel();
        }

        /// <summary>Checks the command against the database (its SQL, or that its procedure exists).</summary>
        public override void Prepare()
        {
            List<string> lstTypes;
            Statements(out lstTypes);
        }

        public override int ExecuteNonQuery()
        {
            int nAffected;
            Run(out nAffected);
            return nAffected;
        }

        public override object ExecuteScalar()
        {
            int nAffected;
            List<JetResult> lst = Run(out nAffected);
            if (lst.Count == 0 || lst[0].Rows.Count == 0) return null;
            return lst[0].Rows[0][0];
        }

        public new OleDbDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }

        public new OleDbDataReader ExecuteReader(CommandBehavior behavior)
        {
            int nAffected;
            List<JetResult> lst = Run(out nAffected);
            return new OleDbDataReader(lst, nAffected, (behavior & CommandBehavior.CloseConnection) != 0 ? m_cn : null);
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return ExecuteReader(behavior); }

        #region Running

        private List<JetStatement> Statements(out List<string> lstTypes)
        {
            if (m_cn == null) throw new InvalidOperationException("ExecuteReader: Connection property has not been initialized.");
            if (m_cn.State != ConnectionState.Open) throw new InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.");
            // A connection with a transaction pending takes only commands of that transaction, as in OleDb.
            if (m_cn.PendingTransaction != null && m_objTrans != m_cn.PendingTransaction)
                throw new InvalidOperationException("Execute requires the command to have a transaction when the connection assigned to the command is in a pending local transaction.  The Transaction property of the command has not been initialized.");
            if (m_objTrans != null && m_objTrans.Connection != m_cn)
                throw new InvalidOperationException("The transaction is either not associated with the current connection or has been completed.");

            lstTypes = null;
            switch (m_nType)
            {
                case CommandType.StoredProcedure:
                    string szName = m_szText.Trim().TrimStart('[').TrimEnd(']');
                    string szDecl, szBody;
                    if (!FindProcedure(szName, out szDecl, out szBody))
                        throw new InvalidOperationException("Cannot find the input table or query '" + szName + "'. Make sure it exists and that its name is spelled correctly.");
                    lstTypes = JetSql.ParameterTypes(szDecl);
                    return JetSql.Translate(szBody, JetSql.ParameterNames(szDecl));
                case CommandType.TableDirect:
                    return JetSql.Translate("SELECT * FROM [" + m_szText.Trim().TrimStart('[').TrimEnd(']') + "]", null);
                default:
                    return JetSql.Translate(m_szText, null);
            }
        }

        private List<JetResult> Run(out int nAffected)
        {
            List<string> lstTypes;
            List<JetStatement> lstStatements = Statements(out lstTypes);
            List<JetResult> lstResults = new List<JetResult>();
            nAffected = 0;
            foreach (JetStatement objStmt in lstStatements)
            {
                switch (objStmt.Action)
                {
                    case JetAction.CreateProcedure:
                        Sqlite("CREATE TABLE IF NOT EXISTS " + mc_szProcedures + " (Name TEXT PRIMARY KEY COLLATE NOCASE, Parameters TEXT, Body TEXT) WITHOUT ROWID");
                        string szDecl, szBody;
                        if (FindProcedure(objStmt.ProcName, out szDecl, out szBody))
                            throw new InvalidOperationException("Object '" + objStmt.ProcName + "' already exists.");
                        // Jet checks a query when it is saved: SQLite compiles the body without running it.
                        foreach (JetStatement objBody in JetSql.Translate(objStmt.ProcBody, JetSql.ParameterNames(objStmt.ProcParameters)))
                        {
                            using (SqliteCommand cmd = new SqliteCommand("EXPLAIN " + objBody.Sql, m_cn.Sqlite, m_objTrans == null ? null : m_objTrans.Sqlite))
                            {
                                foreach (int n in objBody.Parameters) cmd.Parameters.Add(new SqliteParameter("@p" + n, DBNull.Value));
                                cmd.ExecuteNonQuery();
                            }
                        }
                        Sqlite("INSERT INTO " + mc_szProcedures + " (Name, Parameters, Body) VALUES (@name, @params, @body)", objStmt.ProcName, objStmt.ProcParameters, objStmt.ProcBody);
                        break;
                    case JetAction.DropProcedure:
                        if (!FindProcedure(objStmt.ProcName, out szDecl, out szBody))
                            throw new InvalidOperationException("Cannot find the input table or query '" + objStmt.ProcName + "'.");
                        Sqlite("DELETE FROM " + mc_szProcedures + " WHERE Name = @name", objStmt.ProcName);
                        break;
                    default:
                        nAffected += RunSql(objStmt, lstTypes, lstResults);
                        break;
                }
            }
            return lstResults;
        }

        private int RunSql(JetStatement objStmt, List<string> lstTypes, List<JetResult> lstResults)
        {
            using (SqliteCommand cmd = new SqliteCommand(objStmt.Sql, m_cn.Sqlite, m_objTrans == null ? null : m_objTrans.Sqlite))
            {
                cmd.CommandTimeout = m_nTimeout;
                foreach (int n in objStmt.Parameters)
                {
                    if (n >= m_colParams.Count) throw new InvalidOperationException("No value given for one or more required parameters.");
                    object objValue = m_colParams[n].BoundValue();
                    if (lstTypes != null && n < lstTypes.Count && lstTypes[n].Length > 0)
                        objValue = JetTypes.ChangeType(objValue, JetTypes.FromDeclared(lstTypes[n]));
                    cmd.Parameters.Add(new SqliteParameter("@p" + n, JetTypes.ToStorage(objValue)));
                }
                m_cmdActive = cmd;
                try
                {
                    using (SqliteDataReader dr = cmd.ExecuteReader())
                    {
                        if (dr.FieldCount == 0) return Math.Max(dr.RecordsAffected, 0);
                        lstResults.Add(JetResult.Read(dr, objStmt.Aliases));
                        return 0;
                    }
                }
                finally
                {
                    m_cmdActive = null;
                }
            }
        }

        private bool FindProcedure(string szName, out string szDecl, out string szBody)
        {
            szDecl = szBody = null;
            if (Convert.ToInt64(Sqlite("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = '" + mc_szProcedures + "'")) == 0) return false;
            using (SqliteCommand cmd = new SqliteCommand("SELECT Parameters, Body FROM " + mc_szProcedures + " WHERE Name = @name", m_cn.Sqlite))
            {
                cmd.Parameters.Add(new SqliteParameter("@name", szName));
                using (SqliteDataReader dr = cmd.ExecuteReader())
                {
                    if (!dr.Read()) return false;
                    szDecl = dr.IsDBNull(0) ? "" : dr.GetString(0);
                    szBody = dr.GetString(1);
                    return true;
                }
            }
        }

        /// <summary>Runs the stand-in's own SQL; the values bind to @name, @params, @body in order.</summary>
        private object Sqlite(string szSql, params string[] aValues)
        {
            using (SqliteCommand cmd = new SqliteCommand(szSql, m_cn.Sqlite, m_objTrans == null ? null : m_objTrans.Sqlite))
            {
                string[] aNames = { "@name", "@params", "@body" };
                for (int i = 0; i < aValues.Length; i++) cmd.Parameters.Add(new SqliteParameter(aNames[i], aValues[i]));
                return cmd.ExecuteScalar();
            }
        }

        #endregion
    }
}
