using System.Collections.Generic;

namespace DataObjects
{
    /// <summary>
    /// A batch for one database: each entry names a statement of CommandKeyValues and holds the
    /// records whose values fill its @1..@n placeholders, one execution per record.
    /// </summary>
    public class DataCommand
    {
        private string connectionString;
        private DatabaseType dbType;
        private Dictionary<string, List<object[]>> commands = new Dictionary<string, List<object[]>>();

        public DataCommand(string connectionString, DatabaseType dbType)
        {
            this.connectionString = connectionString;
            this.dbType = dbType;
        }

        public string ConnectionString
        {
            get { return connectionString; }
        }

        public DatabaseType DbType
        {
            get { return dbType; }
        }

        public Dictionary<string, List<object[]>> Commands
        {
            get { return commands; }
        }
    }
}
