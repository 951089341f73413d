// Stand-in for System.Data.OleDb on Jet, not the real provider: OleDbDataAdapter, for Fill. The
// adapter keeps its SELECT command in the base class, which opens and closes the connection
// around Fill when it was closed.
using System.Data.Common;

namespace System.Data.OleDb
{
    public sealed class OleDbDataAdapter : DbDataAdapter
    {
        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection)
        {
            SelectCommand = new OleDbCommand(selectCommandText, selectConnection);
        }

        public OleDbDataAdapter(string selectCommandText, string selectConnectionString)
            : this(selectCommandText, new OleDbConnection(selectConnectionString))
        {
        }

        public new OleDbCommand SelectCommand
        {
            get { return (OleDbCommand)((IDbDataAdapter)this).SelectCommand; }
            set { ((IDbDataAdapter)this).SelectCommand = value; }
        }
    }
}
