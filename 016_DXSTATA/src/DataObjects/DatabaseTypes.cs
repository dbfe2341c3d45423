namespace DataObjects
{
    /// <summary>The kinds of database DataHelper opens: SQL Server, or Access and Excel through OleDb.</summary>
    public enum DatabaseType
    {
        SqlServer,
        Access,
        Excel
    }
}
