using System;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Data.OleDb;
using DX_STATA.Classes;
using DX_STATA.Classes.ExceptionHandler;
using DX_STATA.Classes.Instrumentation;

namespace DataObjects
{
    /// <summary>
    /// The provider factory is chosen once from the database type. Access and Excel both go through
    /// OleDb. Any other value leaves the factory null, and the first command created then throws.
    /// </summary>
    public class DataHelper
    {
       #region Constructors and Destructors

        /// <summary>
        /// Construct and initialize your database with connection string
        /// </summary>
        /// <param name="dbConnectionString"></param>
        public DataHelper(string dbConnectionString, DatabaseType dbType)
        {
            connectionString = dbConnectionString;
            this.dbType = dbType;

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
            }
        }

        #endregion

        #region Command Object

        private DbCommand CreateCommandByCommandType(CommandType commandType, string commandText)
        {
            DbCommand dbCommand = dbProviderFactory.CreateCommand();
            dbCommand.CommandType = commandType;
            dbCommand.CommandText = commandText;
            return dbCommand;
        }
        #endregion

        #region Connection Related Operations

        private string connectionString;
        /// <summary>
        /// Get connection string associated with DataHelper instance
        /// </summary>
        public string ConnectionString
        {
            get { return connectionString; }
            set { connectionString = value; }
        }

        /// <summary>
        /// Create and return database connection
        /// </summary>
        /// <returns></returns>
        private DbConnection CreateConnection()
        {
            DbConnection dbConnection = dbProviderFactory.CreateConnection();
            dbConnection.ConnectionString = ConnectionString;
            return dbConnection;
        }
        #endregion

        #region SQL Query Command Methods

        private DbProviderFactory dbProviderFactory;
        private DatabaseType dbType;

        /// <summary>
        /// Create a text command for the given query
        /// </summary>
        /// <param name="query"></param>
        /// <returns></returns>
        private DbCommand GetSqlStringCommand(string query)
        {
            if (string.IsNullOrEmpty(query))
                throw new ArgumentException(ExceptionKeys.Default.InvalidSqlString, "query");

            return CreateCommandByCommandType(CommandType.Text, query);
        }

        /// <summary>
        /// execute sql query without params
        /// </summary>
        /// <param name="sqlQuery"></param>
        /// <returns></returns>
        public int ExecuteSqlQuery(string sqlQuery)
        {
            int retVal = -1;
            // The connection is disposed when the using block ends. A failed Open is thrown;
            // errors in ExecuteNonQuery are only logged, so -1 means either failure or a statement
            // that reports no row count.
            DbCommand sqlCmd = GetSqlStringCommand(sqlQuery);
            using (DbConnection conn = CreateConnection())
            {
                PrepareCommand(sqlCmd, conn);
                retVal = DoExecuteNonQuery(sqlCmd);
            }
            return retVal;
        }
        
        /// <summary>
        /// get reader without params
        /// </summary>
        /// <param name="sqlQuery"></param>
        /// <returns></returns>
        public IDataReader GetReader(string sqlQuery)
        {
            // CloseConnection ties the connection's lifetime to the returned reader, so the caller
            // must dispose the reader to release it. The connection is closed here only if
            // execution failed and null came back.
            IDataReader rdr;
            DbCommand sqlCmd = GetSqlStringCommand(sqlQuery);
            DbConnection conn = CreateConnection();
            PrepareCommand(sqlCmd, conn);
            rdr = DoExecuteReader(sqlCmd, CommandBehavior.CloseConnection);
            if (rdr == null)
                conn.Dispose();
            return rdr;
        }

        /// <summary>
        /// Returns the data set for a query 
        /// </summary>
        /// <param name="sqlQuery"></param>
        /// <returns></returns>
        public DataContainer GetSqlResult(string sqlQuery)
        {
            // The reader is drained inside the using block, before the connection is disposed.
            // Column types come from the reader schema, and values are copied by ordinal.
            DbCommand sqlCmd = GetSqlStringCommand(sqlQuery);
            IDataReader reader;
            DataContainer dc;
            using (DbConnection conn = CreateConnection())
            {
                PrepareCommand(sqlCmd, conn);
                // DoExecuteReader returns null when execution fails. An InvalidOperationException
                // is then thrown here, not a NullReferenceException.
                reader = DoExecuteReader(sqlCmd, CommandBehavior.Default);
                if (reader == null)
                    throw new InvalidOperationException("The query could not be executed.");
                dc = new DataContainer();
                DataColumn dcRTC;

                for (int i = 0; i < reader.FieldCount; i++)
                {
                    dcRTC = new DataColumn();
                    dcRTC.ColumnName = reader.GetName(i);
                    dcRTC.DataType = reader.GetFieldType(i);
                    dc.Data.Columns.Add(dcRTC);
                }
                
                while (reader.Read())
                {
                    DataRow drRTC = dc.Data.NewRow();
                    for (int i = 0; i < reader.FieldCount; i++)
                    {
                        
                        drRTC[i] = reader[i];
                    }
                    dc.Data.Rows.Add(drRTC);
                    // Accepting per row leaves every row Unchanged, so the table holds no pending
                    // inserts when returned.
                    dc.Data.AcceptChanges();
                }

                return dc;
            }
        }

        /// <summary>
        /// Failures, including the null-argument checks and a failed Open, are logged and then
        /// rethrown to the caller.
        /// </summary>
        private static void PrepareCommand(DbCommand command, DbConnection connection)
        {
            try
            {
                if (command == null) throw new ArgumentNullException("command");
                if (connection == null) throw new ArgumentNullException("connection");

                // Associate the connection with the command
                command.Connection = connection;

                // Prepare the command for execution
                command.Connection.Open();
            }
            catch (Exception objX)
            {
                ExceptionFacade.LogException(objX);
                throw;
            }
        }
        #endregion

        #region Execution Methods
        
        /// <summary>
        /// execute command and return the first column of the first row
        /// </summary>
        /// <param name="command"></param>
        /// <returns></returns>
        private object DoExecuteScalar(DbCommand command)
        {
            // The placeholder object, not null, is returned when the query fails.
            object returnValue = new object();
            try
            {
                DateTime timeStampStarted = DateTime.Now;
                returnValue = command.ExecuteScalar();
                InstrumentationFacade.ExecutionStart();
            }
            catch (Exception objX)
            {
                ExceptionFacade.LogException(objX);
            }
            return returnValue;
        }

        /// <summary>
        /// Execute a DbCommand (provides the connection to the command)
        /// </summary>
        /// <param name="command"></param>
        /// <returns>An int representing the number of rows affected by the command</returns>
        private int DoExecuteNonQuery(DbCommand command)
        {
            // -1 is returned when the command throws. The exception is only logged.
            int returnValue = -1;
            try
            {
                InstrumentationFacade.ExecutionStart("dbReaderExecute");
                returnValue = command.ExecuteNonQuery();
                InstrumentationFacade.ExecutionEnd("dbReaderExecute");
            }
            catch (Exception ex)
            {
                ExceptionFacade.LogException(ex);
            }
            return returnValue;
        }

        /// <summary>
        /// Execute a command that should return a result set
        /// </summary>
        /// <param name="command"></param>
        /// <param name="cmdBehavior"></param>
        /// <returns>An IDataReader for the resultset generated by the command</returns>
        private IDataReader DoExecuteReader(DbCommand command, CommandBehavior cmdBehavior)
        {
            // Null is returned when execution throws. Callers must check for it before reading.
            object returnValue = null;
            try
            {
                InstrumentationFacade.ExecutionStart("dbReaderExecute");
                returnValue = command.ExecuteReader(cmdBehavior);
                InstrumentationFacade.ExecutionEnd("dbReaderExecute");
            }
            catch (Exception ex)
            {
                ExceptionFacade.LogException(ex);
            }
            // The cast of null yields null, not an exception.
            return (IDataReader)returnValue;
        }

        #endregion

        #region DataSet

        /// <summary>
        /// Creates a dataset and stores all the records in the selected query
        /// </summary>
        /// <param name="connection">Connection to the data source</param>
        /// <param name="command">Command to fetch the data</param>
        /// <param name="DbType">Type of the Data Source</param>
        /// <returns>Returns a dataset with all the records stored</returns>
        public DataSet CreateDataSet(IDbConnection connection, IDbCommand command, DatabaseType DbType)
        {
            // The adapter needs the connection open only for Fill. An exception in Fill skips
            // Close and leaves the caller's connection open.
            DataSet dsDataSet = new DataSet();
            DbDataAdapter dataAdpater;
            dataAdpater = CreateDataAdapter(DbType, command, connection);
            connection.Open();
            dataAdpater.Fill(dsDataSet);
            connection.Close();
            return dsDataSet;
        }

        /// <summary>
        /// Returns a dataadapter with datasource as per the type
        /// </summary>
        /// <param name="DbType">Type of Datasource</param>
        /// <param name="command">The query commad to fetch the records</param>
        /// <param name="connection">The connection object to the datasource</param>
        /// <returns>Returns a dataadapter as per the query</returns>
        public DbDataAdapter CreateDataAdapter(DatabaseType DbType, IDbCommand command,IDbConnection connection)
        {
            // The command's concrete type must match the provider: SqlCommand for SQL Server,
            // OleDbCommand otherwise. A mismatched command makes the cast throw
            // InvalidCastException. Unknown types fall back to OleDb.
            switch (DbType)
            {
                case DatabaseType.SqlServer:
                    SqlDataAdapter daSqlAdapter = new SqlDataAdapter();
                    daSqlAdapter.SelectCommand = (SqlCommand)command;
                    command.Connection = connection;
                    return daSqlAdapter;
               
                case DatabaseType.Access:
                case DatabaseType.Excel:
                default:

                    OleDbDataAdapter daOLEAdapter = new OleDbDataAdapter();
                    daOLEAdapter.SelectCommand = (OleDbCommand)command;
                    command.Connection = connection;
                    return daOLEAdapter;
            }
        }

        #endregion
    }
}
