namespace velleno.Model
{
    /// <summary>
    /// 数据库的种类和 SQL Server 的版本
    /// </summary>
    public enum DatabaseType
    {
        Access = 0,
        SQLServer2000 = 1,
        SQLServer2005 = 2,
        SQLServer2008 = 3,
        SQLServer2012 = 4,
        SQLServer2014 = 5,
        SQLServer2016 = 6,
        SQLServer2017 = 7,
        SQLServer2019 = 8,
        SQLServer2022 = 9,
        /// <summary> 未区分版本的 SQL Server </summary>
        SQLServer = 10,
        MySql = 11,
        SQLite = 12,
        Oracle = 13,
    }
}
