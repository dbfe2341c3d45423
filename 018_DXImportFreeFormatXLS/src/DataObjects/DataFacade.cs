/*
 * Static entry points that run one SQL string against a SQL Server, Access or Excel source. Each
 * call builds a new DataHelper from the given connection string and type, so no connection or
 * state survives between calls.
 */
using System.Data;

namespace DataObjects
{
    public class DataFacade
    {
 
        public static object ExecuteScalarSqlQuery(string connectionString, string sqlQuery, DatabaseType dbType)
        {
            DataHelper oDataHelper = new DataHelper(connectionString, dbType);
            return oDataHelper.ExecuteScalarSqlQuery(sqlQuery);
        }

        public static int ExecuteSqlQuery(string connectionString, string sqlQuery, DatabaseType dbType)
        {
            DataHelper oDataHelper = new DataHelper(connectionString, dbType);
            return oDataHelper.ExecuteSqlQuery(sqlQuery);
        }

        public static IDataReader ExecuteDataReader(string connectionString, string sqlQuery, DatabaseType dbType)
        {
            DataHelper oDataHelper = new DataHelper(connectionString, dbType);
            // The returned reader keeps its connection open, and the caller must close it to
            // release that connection.
            return oDataHelper.GetReader(sqlQuery);
        }

        public static DataTable ExecuteDataTable(string connectionString, string sqlQuery, DatabaseType dbType)
        {
            DataHelper oDataHelper = new DataHelper(connectionString, dbType);
            return oDataHelper.GetDataTable(sqlQuery);
        }
    }
}
