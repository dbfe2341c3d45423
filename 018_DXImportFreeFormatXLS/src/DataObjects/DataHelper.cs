/*
 * Runs SQL text through an ADO.NET provider factory chosen from the database type: SQL Server uses
 * SqlClient, while Access and Excel use OLE DB. Each public query method turns the string into a
 * text command, opens a fresh connection through PrepareCommand, runs one execute helper, and logs
 * provider errors through ExceptionFacade. Connections are disposed per call, except in GetReader,
 * which hands ownership to the returned reader. CreateDataSet and CreateDataAdapter instead work
 * on a connection and command that the caller supplies.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Data.Common;
using System.Data.OleDb;
using ExceptionHandler = DX_Import_Free_Format_XLS.ExceptionHandler;

namespace DataObjects
{
    public class DataHelper
    {
        private string connectionString;
        /// <summary>
        /// Set only by the constructor from dbType and used for every command and connection the
        /// query methods create; CreateDataSet and CreateDataAdapter do not use it.
        /// </summary>
        private DbProviderFactory dbProviderFactory;
        private DatabaseType dbType;


        public string ConnectionString
        {
            get { return connectionString; }
            set { connectionString = value; }
        }

        public DataHelper(string dbConnectionString, DatabaseType dbType)
        {
            connectionString = dbConnectionString;
            this.dbType = dbType;

            // Access and Excel both map to the OLE DB factory, so the connection string alone
            // selects which source is opened. Any other value leaves the factory unset.
            switch (dbType)
            {
                case DatabaseType.SqlServer:
                    dbProviderFactory = SqlClientFactory.Instance;
                    break;
                case DatabaseType.Access:
                    dbProviderFactory = OleDbFactory.Instance;
                    break;
                case DatabaseType.Excel:
                    dbProviderFactory = OleDbFactory.Instance;
                    break;
                default:
                    break;
            }

        }

        private DbCommand CreateCommandByCommandType(CommandType commandType, string commandText)
        {
            DbCommand cmd = dbProviderFactory.CreateCommand();
            cmd.CommandType = commandType;
            cmd.CommandText = commandText;
            return cmd;
        }

        private DbConnection CreateConnection()
        {
            DbConnection cnn = dbProviderFactory.CreateConnection();
            // Reads the property, so a ConnectionString changed after construction applies to
            // later calls.
            cnn.ConnectionString = ConnectionString;
            return cnn;
        }

        private DbCommand GetSqlStringCommand(string query)
        {
            // Null or empty SQL is rejected before any connection is created, so nothing is opened
            // for it.
            if (String.IsNullOrEmpty(query))
            {
                throw new ArgumentException(ExceptionKeys.Default.InvalidSqlString, "query");
            }
            return CreateCommandByCommandType(CommandType.Text, query);
        }
        /// <summary>
        /// Failures, including null arguments and a failed Open, are logged and then rethrown to
        /// the caller.
        /// </summary>
        private static void PrepareCommand(DbCommand command, DbConnection connection)
        {
            try
            {
                if (command == null)
                    throw new ArgumentNullException("command");

                if (connection == null)
                    throw new ArgumentNullException("connection");


                command.Connection = connection;
                command.Connection.Open();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ExceptionFacade.LogException(ex);
                throw;
            }
        }

        private object DoExecuteScalar(DbCommand command)
        {
            // If ExecuteScalar throws, the caller gets null.
            object value = null;
            try
            {
                // ExecuteScalar yields the first column of the first row; an empty result gives
                // null and a database NULL gives DBNull.Value.
                value = command.ExecuteScalar();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ExceptionFacade.LogException(ex);
            }

            return value;
        }

        private int DoExecuteNonQuery(DbCommand command)
        {
            // Stays -1 when ExecuteNonQuery throws; ADO.NET also reports -1 for statements such as
            // SELECT.
            int iRecAffected = -1;
            try
            {
                iRecAffected = command.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ExceptionFacade.LogException(ex);
            }

            return iRecAffected;
        }


        private IDataReader DoExecuteReader(DbCommand command, CommandBehavior cmdBehavior)
        {
            object reader = new object();
            try
            {
                // CloseConnection ties the connection's lifetime to the reader, while Default
                // leaves the connection to the caller.
                reader = command.ExecuteReader(cmdBehavior);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ExceptionFacade.LogException(ex);
            }

            return (IDataReader)reader;
        }


        public int ExecuteSqlQuery(string sqlQuery)
        {
            int recordsAffected = -1;
            DbCommand dBCommand = null;
            dBCommand = GetSqlStringCommand(sqlQuery);
            // The using block disposes the connection after the command runs, including when
            // PrepareCommand rethrows.
            using (DbConnection connection = CreateConnection())
            {
                PrepareCommand(dBCommand, connection);
                recordsAffected = DoExecuteNonQuery(dBCommand);
            }
            return recordsAffected;
        }

        public object ExecuteScalarSqlQuery(string sqlQuery)
        {
            object oVal = null;
            DbCommand dBCommand = null;
            dBCommand = GetSqlStringCommand(sqlQuery);
            using (DbConnection connection = CreateConnection())
            {
                PrepareCommand(dBCommand, connection);
                oVal = DoExecuteScalar(dBCommand);
            }
            return oVal;
        }

        public IDataReader GetReader(string sqlQuery)
        {
            IDataReader reader;
            DbCommand dBCommand = null;
            dBCommand = GetSqlStringCommand(sqlQuery);
            // The connection stays open for the caller and is closed when the reader is closed.
            DbConnection connection = CreateConnection();
            {
                PrepareCommand(dBCommand, connection);
                // The connection is opened before the reader is created; if Open fails, the
                // exception rethrown by PrepareCommand reaches the caller.
                reader = DoExecuteReader(dBCommand, CommandBehavior.CloseConnection);
            }
            return reader;
        }

        public DataTable GetDataTable(string sqlQuery)
        {
            DataTable dataTable = new DataTable();
            IDataReader dr;
            DbCommand dBCommand = null;
            dBCommand = GetSqlStringCommand(sqlQuery);
            using (DbConnection connection = CreateConnection())
            {
                PrepareCommand(dBCommand, connection);
                dr = DoExecuteReader(dBCommand, CommandBehavior.Default);
                // Load reads every row while the connection is still open, so the table stays
                // usable after the using block closes it.
                dataTable.Load(dr);
            }
            return dataTable;


        }

        /// <summary>
        /// Uses the caller's connection and command instead of the factory. The connection must be
        /// closed on entry, since it is opened here, and Fill loads each result set into the new
        /// DataSet before the connection is closed.
        /// </summary>
        public DataSet CreateDataSet(IDbConnection connection, IDbCommand command, DatabaseType DbType)
        {
            DataSet oDataset = new DataSet();
            DbDataAdapter oDataAdapter = CreateDataAdapter(DbType, command, connection);
            connection.Open();
            oDataAdapter.Fill(oDataset);
            connection.Close();
            return oDataset;
        }

        public DbDataAdapter CreateDataAdapter(DatabaseType DbType, IDbCommand command, IDbConnection connection)
        {
            // The command must be a SqlCommand for SqlServer and an OleDbCommand for every other
            // type, or the cast throws InvalidCastException. The connection is attached to the
            // command before the adapter is returned.
            switch (DbType)
            {
                case DatabaseType.SqlServer:

                    SqlDataAdapter dataAdapter = new SqlDataAdapter();
                    dataAdapter.SelectCommand = (SqlCommand)command;
                    command.Connection = connection;
                    return dataAdapter;

              

                default:

                    OleDbDataAdapter dataAdapterOledb = new OleDbDataAdapter();
                    dataAdapterOledb.SelectCommand = (OleDbCommand)command;
                    command.Connection = connection;
                    return dataAdapterOledb;

            }

        }

    }
}
