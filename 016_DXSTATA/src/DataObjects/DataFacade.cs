using System.Data;

namespace DataObjects
{
    /// <summary>Runs one query on a fresh DataHelper and gives its rows as a table.</summary>
    public class DataFacade
    {
        public static DataTable ExecuteDataTable(string connectionString, string sqlQuery, DatabaseType dbType)
        {
            DataHelper oDataHelper = new DataHelper(connectionString, dbType);
            return oDataHelper.GetSqlResult(sqlQuery).Data;
        }
    }
}
