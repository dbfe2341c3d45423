/*
 * Declares database kinds (SQL Server, Access, Excel) and connected or disconnected execution
 * modes.
 */
namespace DataObjects
{
	public enum DatabaseType
	{
		SqlServer,
		Access,
		Excel
	}
    public enum DBExecutionMode
    {
        Connected,
        Disconnected
    }
}
