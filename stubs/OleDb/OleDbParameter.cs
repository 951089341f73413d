// Stand-in for System.Data.OleDb on Jet, not the real provider: OleDbType (the members the parts
// use), OleDbParameter and OleDbParameterCollection. Jet binds parameters by position; the names
// only find a parameter in the collection (exact name first, then without case).
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;

namespace System.Data.OleDb
{
    public enum OleDbType
    {
        Integer = 3,
        Double = 5,
        Date = 7,
        Boolean = 11,
        Decimal = 14,
        VarChar = 200
    }

    public sealed class OleDbParameter : DbParameter
    {
        private string m_szName = "";
        private OleDbType m_nType = OleDbType.VarChar;
        private bool m_bTypeSet;
        private object m_objValue;

        public OleDbParameter() { }

        public OleDbParameter(string name, OleDbType dataType) { m_szName = name; OleDbType = dataType; }

        public OleDbParameter(string name, OleDbType dataType, int size) : this(name, dataType) { Size = size; }

        public OleDbParameter(string name, object value) { m_szName = name; m_objValue = value; }

        public OleDbType OleDbType
        {
            get { return m_bTypeSet ? m_nType : TypeOfValue(m_objValue); }
            set { m_nType = value; m_bTypeSet = true; }
        }

        public override DbType DbType
        {
            get
            {
                switch (OleDbType)
                {
                    case OleDbType.Integer: return DbType.Int32;
                    case OleDbType.Double: return DbType.Double;
                    case OleDbType.Date: return DbType.DateTime;
                    case OleDbType.Boolean: return DbType.Boolean;
                    case OleDbType.Decimal: return DbType.Decimal;
                    default: return DbType.AnsiString;
                }
            }
            set
            {
                switch (value)
                {
                    case DbType.Int32: OleDbType = OleDbType.Integer; break;
                    case DbType.Double: OleDbType = OleDbType.Double; break;
                    case DbType.DateTime: case DbType.Date: OleDbType = OleDbType.Date; break;
                    case DbType.Boolean: OleDbType = OleDbType.Boolean; break;
                    case DbType.Decimal: case DbType.Currency: OleDbType = OleDbType.Decimal; break;
                    case DbType.AnsiString: case DbType.String: OleDbType = OleDbType.VarChar; break;
                    default: throw new ArgumentOutOfRangeException("value", "No OleDbType of the stand-in maps to DbType." + value);
                }
            }
        }

        public override void ResetDbType() { m_bTypeSet = false; }
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get { return m_szName; } set { m_szName = value ?? ""; } }
        public override int Size { get; set; }
        public new byte Precision { get; set; }
        public new byte Scale { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get { return m_objValue; } set { m_objValue = value; } }

        private static OleDbType TypeOfValue(object objValue)
        {
            if (objValue is int || objValue is short || objValue is byte || objValue is long || objValue is Enum) return OleDbType.Integer;
            if (objValue is double || objValue is float) return OleDbType.Double;
            if (objValue is DateTime) return OleDbType.Date;
            if (objValue is bool) return OleDbType.Boolean;
            if (objValue is decimal) return OleDbType.Decimal;
            return OleDbType.VarChar;
        }

        /// <summary>The value as it is sent: converted to the parameter's type when one was set.</summary>
        internal object BoundValue()
        {
            if (m_objValue == null) throw new InvalidOperationException("No value given for one or more required parameters (" + m_szName + ").");
            if (!m_bTypeSet) return m_objValue;
            switch (m_nType)
            {
                case OleDbType.Integer: return JetTypes.ChangeType(m_objValue, typeof(int));
                case OleDbType.Double: return JetTypes.ChangeType(m_objValue, typeof(double));
                case OleDbType.Date: return JetTypes.ChangeType(m_objValue, typeof(DateTime));
                case OleDbType.Boolean: return JetTypes.ChangeType(m_objValue, typeof(bool));
                case OleDbType.Decimal: return JetTypes.ChangeType(m_objValue, typeof(decimal));
                default: return JetTypes.ChangeType(m_objValue, typeof(string));
            }
        }
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        private readonly List<OleDbParameter> m_lstItems = new List<OleDbParameter>();

        internal OleDbParameterCollection() { }

        public OleDbParameter Add(OleDbParameter value)
        {
            if (value == null) throw new ArgumentNullException("value");
            m_lstItems.Add(value);
            return value;
        }

        public OleDbParameter Add(string parameterName, OleDbType oleDbType) { return Add(new OleDbParameter(parameterName, oleDbType)); }

        public OleDbParameter Add(string parameterName, OleDbType oleDbType, int size) { return Add(new OleDbParameter(parameterName, oleDbType, size)); }

        public OleDbParameter Add(string parameterName, object value) { return Add(new OleDbParameter(parameterName, value)); }

        public override int Add(object value)
        {
            Add((OleDbParameter)value);
            return m_lstItems.Count - 1;
        }

        public override void AddRange(Array values) { foreach (object o in values) Add(o); }

        public new OleDbParameter this[int index]
        {
            get { return m_lstItems[index]; }
            set { m_lstItems[index] = value; }
        }

        public new OleDbParameter this[string parameterName]
        {
            get { return m_lstItems[IndexOrThrow(parameterName)]; }
            set { m_lstItems[IndexOrThrow(parameterName)] = value; }
        }

        private int IndexOrThrow(string parameterName)
        {
            int n = IndexOf(parameterName);
            if (n < 0) throw new IndexOutOfRangeException("An OleDbParameter with ParameterName '" + parameterName + "' is not contained by this OleDbParameterCollection.");
            return n;
        }

        public override int Count { get { return m_lstItems.Count; } }
        public override object SyncRoot { get { return ((ICollection)m_lstItems).SyncRoot; } }
        public override void Clear() { m_lstItems.Clear(); }
        public override bool Contains(object value) { return m_lstItems.Contains(value as OleDbParameter); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { ((ICollection)m_lstItems).CopyTo(array, index); }
        public override IEnumerator GetEnumerator() { return m_lstItems.GetEnumerator(); }
        public override int IndexOf(object value) { return m_lstItems.IndexOf(value as OleDbParameter); }

        public override int IndexOf(string parameterName)
        {
            int n = m_lstItems.FindIndex(p => p.ParameterName == parameterName);
            return n >= 0 ? n : m_lstItems.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        }

        public override void Insert(int index, object value) { m_lstItems.Insert(index, (OleDbParameter)value); }
        public override void Remove(object value) { m_lstItems.Remove((OleDbParameter)value); }
        public override void RemoveAt(int index) { m_lstItems.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { m_lstItems.RemoveAt(IndexOrThrow(parameterName)); }
        protected override DbParameter GetParameter(int index) { return m_lstItems[index]; }
        protected override DbParameter GetParameter(string parameterName) { return this[parameterName]; }
        protected override void SetParameter(int index, DbParameter value) { m_lstItems[index] = (OleDbParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value) { this[parameterName] = (OleDbParameter)value; }
    }
}
