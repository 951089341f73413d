// Stand-in for System.Data.OleDb on Jet, not the real provider: OleDbDataReader over the rows a
// command read (each result is read whole when the command runs). Columns come back as Jet gives
// them: typed by their Jet type, an expression typed by its values (whole numbers as Int32, as
// Jet's Count and @@IDENTITY), and a name that two columns share written Table.Column.
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    /// <summary>One result: its columns and all its rows.</summary>
    internal sealed class JetResult
    {
        public string[] Names;
        public Type[] Types;
        public string[] BaseTables;
        public string[] BaseColumns;
        public List<object[]> Rows = new List<object[]>();

        public static JetResult Read(SqliteDataReader dr, Dictionary<string, string> dicAliases)
        {
            int nCount = dr.FieldCount;
            JetResult objResult = new JetResult { Names = new string[nCount], Types = new Type[nCount], BaseTables = new string[nCount], BaseColumns = new string[nCount] };
            DataTable dtSchema = dr.GetSchemaTable();
            for (int i = 0; i < nCount; i++)
            {
                objResult.Names[i] = dr.GetName(i);
                objResult.Types[i] = JetTypes.FromDeclared(dr.GetDataTypeName(i));
                objResult.BaseTables[i] = Convert.ToString(dtSchema.Rows[i]["BaseTableName"]);
                objResult.BaseColumns[i] = Convert.ToString(dtSchema.Rows[i]["BaseColumnName"]);
            }

            while (dr.Read())
            {
                object[] aRow = new object[nCount];
                for (int i = 0; i < nCount; i++)
                    aRow[i] = objResult.Types[i] != null ? JetTypes.Read(dr, i, objResult.Types[i]) : (dr.IsDBNull(i) ? DBNull.Value : dr.GetValue(i));
                objResult.Rows.Add(aRow);
            }

            for (int i = 0; i < nCount; i++)
            {
                if (objResult.Types[i] != null) continue;
                Type t = TypeOfValues(objResult.Rows, i);
                objResult.Types[i] = t;
                foreach (object[] aRow in objResult.Rows) aRow[i] = JetTypes.ChangeType(aRow[i], t);
            }
            objResult.NameRepeats(dicAliases);
            return objResult;
        }

        // Whole numbers that fit are Int32; any fraction makes the column Double.
        private static Type TypeOfValues(List<object[]> lstRows, int i)
        {
            Type t = null;
            foreach (object[] aRow in lstRows)
            {
                object o = aRow[i];
                Type tValue;
                if (o is DBNull) continue;
                if (o is long) tValue = (long)o >= int.MinValue && (long)o <= int.MaxValue ? typeof(int) : typeof(long);
                else tValue = o.GetType();
                if (t == null || t == tValue) t = tValue;
                else if ((t == typeof(int) || t == typeof(long) || t == typeof(double)) && (tValue == typeof(int) || tValue == typeof(long) || tValue == typeof(double)))
                    t = t == typeof(double) || tValue == typeof(double) ? typeof(double) : typeof(long);
                else t = typeof(string);
            }
            return t ?? typeof(string);
        }

        // Jet writes Table.Column (the table's alias where it has one) for a name that two columns share.
        private void NameRepeats(Dictionary<string, string> dicAliases)
        {
            string[] aNames = (string[])Names.Clone();
            for (int i = 0; i < aNames.Length; i++)
            {
                if (Array.FindAll(aNames, s => string.Equals(s, aNames[i], StringComparison.OrdinalIgnoreCase)).Length < 2) continue;
                if (string.IsNullOrEmpty(BaseTables[i]) || !string.Equals(aNames[i], BaseColumns[i], StringComparison.OrdinalIgnoreCase)) continue;
                string szTable;
                if (!dicAliases.TryGetValue(BaseTables[i], out szTable)) szTable = BaseTables[i];
                Names[i] = szTable + "." + aNames[i];
            }
        }
    }

    public sealed class OleDbDataReader : DbDataReader
    {
        private readonly List<JetResult> m_lstResults;
        private readonly int m_nAffected;
        private OleDbConnection m_cnToClose;
        private int m_nResult;
        private int m_nRow = -1;
        private bool m_bClosed;

        internal OleDbDataReader(List<JetResult> lstResults, int nAffected, OleDbConnection cnToClose)
        {
            m_lstResults = lstResults;
            m_nAffected = nAffected;
            m_cnToClose = cnToClose;
        }

        private JetResult Current
        {
            get
            {
                if (m_bClosed) throw new InvalidOperationException("Invalid attempt to read when reader is closed.");
                return m_nResult < m_lstResults.Count ? m_lstResults[m_nResult] : null;
            }
        }

        private object[] Row
        {
            get
            {
                JetResult objResult = Current;
                if (objResult == null || m_nRow < 0 || m_nRow >= objResult.Rows.Count) throw new InvalidOperationException("No data exists for the row/column.");
                return objResult.Rows[m_nRow];
            }
        }

        public override int Depth { get { return 0; } }
        public override int FieldCount { get { JetResult r = Current; return r == null ? 0 : r.Names.Length; } }
        public override bool HasRows { get { JetResult r = Current; return r != null && r.Rows.Count > 0; } }
        public override bool IsClosed { get { return m_bClosed; } }
        public override int RecordsAffected { get { return m_lstResults.Count == 0 ? m_nAffected : -1; } }
        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }

        public override bool Read()
        {
            JetResult r = Current;
            if (r == null || m_nRow >= r.Rows.Count) return false;
            m_nRow++;
            return m_nRow < r.Rows.Count;
        }

        public override bool NextResult()
        {
            if (Current == null) return false;
            m_nResult++;
            m_nRow = -1;
            return m_nResult < m_lstResults.Count;
        }

        public override void Close()
        {
            if (m_bClosed) return;
            m_bClosed = true;
            if (m_cnToClose != null) m_cnToClose.Close();
            m_cnToClose = null;
        }

        public override string GetName(int ordinal) { return Current.Names[ordinal]; }
        public override Type GetFieldType(int ordinal) { return Current.Types[ordinal]; }
        public override string GetDataTypeName(int ordinal) { return "DBTYPE_" + GetFieldType(ordinal).Name.ToUpperInvariant(); }

        public override int GetOrdinal(string name)
        {
            string[] aNames = Current.Names;
            int n = Array.FindIndex(aNames, s => s == name);
            if (n < 0) n = Array.FindIndex(aNames, s => string.Equals(s, name, StringComparison.OrdinalIgnoreCase));
            if (n < 0) throw new IndexOutOfRangeException(name);
            return n;
        }

        public override object GetValue(int ordinal) { return Row[ordinal]; }

        public override int GetValues(object[] values)
        {
            object[] aRow = Row;
            int n = Math.Min(values.Length, aRow.Length);
            Array.Copy(aRow, values, n);
            return n;
        }

        public override bool IsDBNull(int ordinal) { return Row[ordinal] is DBNull; }
        public override bool GetBoolean(int ordinal) { return (bool)Row[ordinal]; }
        public override byte GetByte(int ordinal) { return Convert.ToByte(Row[ordinal], CultureInfo.InvariantCulture); }
        public override char GetChar(int ordinal) { return ((string)Row[ordinal])[0]; }
        public override DateTime GetDateTime(int ordinal) { return (DateTime)Row[ordinal]; }
        public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(Row[ordinal], CultureInfo.InvariantCulture); }
        public override double GetDouble(int ordinal) { return Convert.ToDouble(Row[ordinal], CultureInfo.InvariantCulture); }
        public override float GetFloat(int ordinal) { return Convert.ToSingle(Row[ordinal], CultureInfo.InvariantCulture); }
        public override Guid GetGuid(int ordinal) { return (Guid)Row[ordinal]; }
        public override short GetInt16(int ordinal) { return Convert.ToInt16(Row[ordinal], CultureInfo.InvariantCulture); }
        public override int GetInt32(int ordinal) { return Convert.ToInt32(Row[ordinal], CultureInfo.InvariantCulture); }
        public override long GetInt64(int ordinal) { return Convert.ToInt64(Row[ordinal], CultureInfo.InvariantCulture); }
        public override string GetString(int ordinal) { return (string)Row[ordinal]; }

        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            byte[] a = (byte[])Row[ordinal];
            if (buffer == null) return a.Length;
            int n = (int)Math.Max(0, Math.Min(length, a.Length - dataOffset));
            Array.Copy(a, dataOffset, buffer, bufferOffset, n);
            return n;
        }

        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            string s = (string)Row[ordinal];
            if (buffer == null) return s.Length;
            int n = (int)Math.Max(0, Math.Min(length, s.Length - dataOffset));
            s.CopyTo((int)dataOffset, buffer, bufferOffset, n);
            return n;
        }

        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }

        /// <summary>The columns of the current result, in the rows OleDb's GetSchemaTable gives.</summary>
        public override DataTable GetSchemaTable()
        {
            JetResult r = Current;
            if (r == null) return null;
            DataTable dt = new DataTable("SchemaTable");
            dt.Columns.Add("ColumnName", typeof(string));
            dt.Columns.Add("ColumnOrdinal", typeof(int));
            dt.Columns.Add("ColumnSize", typeof(int));
            dt.Columns.Add("NumericPrecision", typeof(short));
            dt.Columns.Add("NumericScale", typeof(short));
            dt.Columns.Add("DataType", typeof(Type));
            dt.Columns.Add("ProviderType", typeof(int));
            dt.Columns.Add("IsLong", typeof(bool));
            dt.Columns.Add("AllowDBNull", typeof(bool));
            dt.Columns.Add("IsReadOnly", typeof(bool));
            dt.Columns.Add("IsRowVersion", typeof(bool));
            dt.Columns.Add("IsUnique", typeof(bool));
            dt.Columns.Add("IsKey", typeof(bool));
            dt.Columns.Add("IsAutoIncrement", typeof(bool));
            dt.Columns.Add("BaseSchemaName", typeof(string));
            dt.Columns.Add("BaseCatalogName", typeof(string));
            dt.Columns.Add("BaseTableName", typeof(string));
            dt.Columns.Add("BaseColumnName", typeof(string));
            for (int i = 0; i < r.Names.Length; i++)
            {
                DataRow row = dt.NewRow();
                row["ColumnName"] = r.Names[i];
                row["ColumnOrdinal"] = i;
                row["ColumnSize"] = r.Types[i] == typeof(string) ? 255 : -1;
                row["DataType"] = r.Types[i];
                row["ProviderType"] = JetTypes.OleDbCode(r.Types[i]);
                row["IsLong"] = false;
                row["AllowDBNull"] = true;
                row["IsReadOnly"] = false;
                row["IsRowVersion"] = false;
                row["IsUnique"] = false;
                row["IsKey"] = false;
                row["IsAutoIncrement"] = false;
                if (!string.IsNullOrEmpty(r.BaseTables[i])) row["BaseTableName"] = r.BaseTables[i];
                if (!string.IsNullOrEmpty(r.BaseColumns[i])) row["BaseColumnName"] = r.BaseColumns[i];
                dt.Rows.Add(row);
            }
            return dt;
        }
    }
}
