/*
 * Supplies SQLite connections built from the IPIOA_dbConnectionString entry of the application
 * config. The string is read once into the public static config and then reused, so assigning
 * config beforehand bypasses the config file. GetConnection opens a new connection on each call
 * and hands ownership to the caller, who must close it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Configuration;
using System.Data.SQLite;
using System.Threading;

namespace VELLENO.DAL
{
    public sealed class ConnMng
    {

        public static string config;

        public static string GetConnectionString()
        {
            if (string .IsNullOrEmpty (config ))
            {
                // A missing entry makes the indexer return null and this line throw; unlike in
                // GetConnection, nothing here catches it.
                config = ConfigurationManager.ConnectionStrings["IPIOA_dbConnectionString"].ConnectionString;
                return ConfigurationManager.ConnectionStrings["IPIOA_dbConnectionString"].ConnectionString;
            }
            return config;
        }

        //数据连接池
        private static Dictionary<string, SQLiteConnection>
            connPool = new Dictionary<string, SQLiteConnection>();
        //读写锁池
        private static Dictionary<string, ReaderWriterLock>
            rwl = new Dictionary<string, ReaderWriterLock>();
        //默认数据库连接不创建独立锁
        private static readonly SQLiteConnection conn = new SQLiteConnection();

        //自动创建的连接以数据库文件名称建立锁(数据库所在文件夹名同理)，手动创建的连接请自行设定锁名称
        private static string DEFAULT_NAME = "LOCAL";

        //实例化处理方法
        /// <summary>
        /// 数据库连接池
        /// </summary>
        public static SQLiteConnection GetConnection()
        {
            try
            {
                if (string .IsNullOrEmpty (config))
                {
                    config = ConfigurationManager.ConnectionStrings["IPIOA_dbConnectionString"].ConnectionString;

                }

                if (!string .IsNullOrEmpty (config  ))
                {
                    // A new connection is created on every call, so callers never share one.
                    SQLiteConnection connection = new SQLiteConnection(config);
                    try
                    {
                        if (connection.State !=    System.Data .ConnectionState.Open )
                        {
                            connection.Open();
                        }
                    }
                    catch
                    {
                        // The failed connection is disposed before rethrowing; the outer catch
                        // then turns the error into a null result.
                        connection.Dispose();
                        throw;
                    }

                    return connection;
                }                
            }
            catch (Exception ex)
            {
               
            }
            // Reached on any failure, including a missing or empty connection string.
            return null;
        }

        #region 析构函数实现部分

        //确定是否已经被Dispose过，false为没有被Dispose过，true表示已经被Dispose过。
        private bool m_disposed;

        #endregion
    }
}
