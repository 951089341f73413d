// Stand-in for the Jet OLE DB provider, not the real one: Jet's column types and values on SQLite.
// A column keeps the Jet type name its DDL gave (SQLite keeps it as the declared type); values go
// in and come out as Jet has them: dates as day numbers from 30 Dec 1899 (so that date arithmetic
// works as in Jet), Yes/No as -1/0 and never Null, Long as Int32.
using System.Globalization;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    internal static class JetTypes
    {
        /// <summary>The .NET type of a column from its declared Jet type; Nothing for an expression.</summary>
        public static Type FromDeclared(string szDecl)
        {
            string s = (szDecl ?? "").Trim().ToUpperInvariant();
            int n = s.IndexOfAny(new char[] { '(', ' ' });
            if (n >= 0) s = s.Substring(0, n);
            switch (s)
            {
                case "": return null;
                case "COUNTER": case "AUTOINCREMENT": case "IDENTITY": case "LONG": case "INTEGER": case "INT": case "INTEGER4": return typeof(int);
                case "SHORT": case "SMALLINT": case "INTEGER2": return typeof(short);
                case "BYTE": case "TINYINT": case "INTEGER1": return typeof(byte);
                case "SINGLE": case "REAL": case "FLOAT4": case "IEEESINGLE": return typeof(float);
                case "DOUBLE": case "FLOAT": case "NUMBER": case "FLOAT8": case "IEEEDOUBLE": return typeof(double);
                case "CURRENCY": case "MONEY": case "DECIMAL": case "NUMERIC": case "DEC": return typeof(decimal);
                case "DATETIME": case "DATE": case "TIME": case "TIMESTAMP": return typeof(DateTime);
                case "YESNO": case "BIT": case "LOGICAL": case "LOGICAL1": case "BOOLEAN": return typeof(bool);
                case "GUID": case "UNIQUEIDENTIFIER": return typeof(Guid);
                case "BINARY": case "VARBINARY": case "LONGBINARY": case "OLEOBJECT": case "GENERAL": case "IMAGE": case "BLOB": return typeof(byte[]);
                default: return typeof(string);
            }
        }

        /// <summary>The OLE DB type code (DATA_TYPE in the schema rowsets) of a declared Jet type.</summary>
        public static int OleDbCode(string szDecl)
        {
            string s = szDecl.Trim().ToUpperInvariant();
            return s.StartsWith("CURRENCY") || s.StartsWith("MONEY") ? 6 : OleDbCode(FromDeclared(szDecl) ?? typeof(string));
        }

        /// <summary>The OLE DB type code of the values of a .NET type.</summary>
        public static int OleDbCode(Type t)
        {
            if (t == typeof(int)) return 3;
            if (t == typeof(short)) return 2;
            if (t == typeof(byte)) return 17;
            if (t == typeof(float)) return 4;
            if (t == typeof(double)) return 5;
            if (t == typeof(decimal)) return 131;
            if (t == typeof(DateTime)) return 7;
            if (t == typeof(bool)) return 11;
            if (t == typeof(Guid)) return 72;
            if (t == typeof(byte[])) return 128;
            if (t == typeof(long)) return 20;
            return 130;
        }

        /// <summary>A value as SQLite stores it for Jet.</summary>
        public static object ToStorage(object objValue)
        {
            if (objValue == null || objValue is DBNull) return DBNull.Value;
            if (objValue is bool) return (bool)objValue ? -1L : 0L;
            if (objValue is DateTime) return ((DateTime)objValue).ToOADate();
            if (objValue is decimal) return (double)(decimal)objValue;
            if (objValue is Guid) return ((Guid)objValue).ToString("B");
            if (objValue is Enum) return Convert.ToInt64(objValue, CultureInfo.InvariantCulture);
            if (objValue is char) return objValue.ToString();
            return objValue;
        }

        /// <summary>A value converted to a column's or parameter's type, as Jet converts it.</summary>
        public static object ChangeType(object objValue, Type t)
        {
            if (objValue == null || objValue is DBNull) return t == typeof(bool) ? (object)false : DBNull.Value;
            if (t == null || t.IsInstanceOfType(objValue)) return objValue;
            if (t == typeof(DateTime))
            {
                if (objValue is string) return JetSql.ParseDate((string)objValue);
                return DateTime.FromOADate(Convert.ToDouble(objValue, CultureInfo.InvariantCulture));
            }
            if (t == typeof(Guid)) return objValue is byte[] ? new Guid((byte[])objValue) : new Guid(objValue.ToString());
            if (t == typeof(byte[])) return objValue is string ? Text.Encoding.Unicode.GetBytes((string)objValue) : objValue;
            if (t == typeof(string) && objValue is DateTime) return ((DateTime)objValue).ToString(CultureInfo.InvariantCulture);
            return Convert.ChangeType(objValue, t, CultureInfo.InvariantCulture);
        }

        /// <summary>Column i of the reader's row, as the Jet type t.</summary>
        public static object Read(SqliteDataReader dr, int i, Type t)
        {
            if (dr.IsDBNull(i)) return ChangeType(DBNull.Value, t);
            if (t == typeof(DateTime))
            {
                // Stored as a day number; text that a script wrote is read as a date too.
                try { return DateTime.FromOADate(dr.GetDouble(i)); }
                catch (InvalidCastException) { return JetSql.ParseDate(dr.GetString(i)); }
            }
            return ChangeType(dr.GetValue(i), t);
        }
    }

    #region Jet's date functions

    // Jet's Now() and Date(): the day number of this moment and of today.
    [SqliteFunction(Name = "Now", Arguments = 0, FuncType = FunctionType.Scalar)]
    internal sealed class JetNow : SqliteFunction
    {
        public override object Invoke(object[] args) { return DateTime.Now.ToOADate(); }
    }

    [SqliteFunction(Name = "Date", Arguments = 0, FuncType = FunctionType.Scalar)]
    internal sealed class JetDate : SqliteFunction
    {
        public override object Invoke(object[] args) { return DateTime.Today.ToOADate(); }
    }

    // DateSerial(year, month, day): months and days past their range roll over, as in Jet.
    [SqliteFunction(Name = "DateSerial", Arguments = 3, FuncType = FunctionType.Scalar)]
    internal sealed class JetDateSerial : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            DateTime dt = new DateTime(Convert.ToInt32(args[0]), 1, 1).AddMonths(Convert.ToInt32(args[1]) - 1).AddDays(Convert.ToInt32(args[2]) - 1);
            return dt.ToOADate();
        }
    }

    // TimeSerial(hour, minute, second): the fraction of a day, so DateSerial(..) + TimeSerial(..) is a moment.
    [SqliteFunction(Name = "TimeSerial", Arguments = 3, FuncType = FunctionType.Scalar)]
    internal sealed class JetTimeSerial : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            double nSeconds = Convert.ToDouble(args[0]) * 3600 + Convert.ToDouble(args[1]) * 60 + Convert.ToDouble(args[2]);
            return nSeconds / 86400.0;
        }
    }

    #endregion
}
