// Stand-in for the Oracle managed client (Oracle.ManagedDataAccess), whose .NET Framework package
// is not served and whose server is not here: opening a connection or filling from one fails with
// a plain message, which the import code reports as it reports any failed connection.
using System.Data;

namespace Oracle.ManagedDataAccess.Client
{
    public class OracleConnection
    {
        private const string NoClient = "The Oracle client is not installed on this machine.";

        public OracleConnection(string connectionString)
        {
            ConnectionString = connectionString;
        }

        public string ConnectionString { get; set; }

        public ConnectionState State
        {
            get { return ConnectionState.Closed; }
        }

        public void Open()
        {
            throw new System.InvalidOperationException(NoClient);
        }

        internal static void Fail()
        {
            throw new System.InvalidOperationException(NoClient);
        }
    }

    public class OracleDataAdapter
    {
        public OracleDataAdapter(string selectCommandText, string connectionString)
        {
        }

        public int Fill(DataSet dataSet)
        {
            OracleConnection.Fail();
            return 0;
        }
    }
}
