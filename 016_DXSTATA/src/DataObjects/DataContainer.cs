/*
 * Wraps one DataTable that starts empty; the setter can replace it with another table or with
 * null.
 */
using System.Data;

namespace DataObjects
{
    /// <summary>The rows a query gave (DataHelper.GetSqlResult).</summary>
    public class DataContainer
    {
        private DataTable _Data = new DataTable();

        public DataTable Data
        {
            get { return _Data; }
            set { _Data = value; }
        }
    }
}
