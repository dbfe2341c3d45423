// Stand-in for ADO's Connection (ADODB): it hands the connection string to System.Data.OleDb, which reaches MS Access only where the Jet provider is installed.
using System.Data.OleDb;

namespace ADODB
{
    public class Connection
    {
        private OleDbConnection _connection;

        public string ConnectionString { get; set; }

        public void Open(string ConnectionString = "", string UserID = "", string Password = "", int Options = -1)
        {
            if (!string.IsNullOrEmpty(ConnectionString)) this.ConnectionString = ConnectionString;
            _connection = new OleDbConnection(this.ConnectionString);
            _connection.Open();
        }

        /// <summary>Runs a statement that returns no rows and gives the number of rows it touched.</summary>
        public object Execute(string CommandText, object RecordsAffected = null, int Options = -1)
        {
            using (OleDbCommand command = new OleDbCommand(CommandText, _connection))
                return command.ExecuteNonQuery();
        }

        public void Close()
        {
            if (_connection != null) _connection.Close();
            _connection = null;
        }
    }
}
