/*
 * Stores and reads server address and port entries in the ServicerSet table of a SQLite database.
 * Each method takes its connection from ConnMng and runs its SQL through SQLiteHelper. The reads
 * either report whether any row exists or return every row mapped to a Servicer object. The writes
 * insert a row, overwrite all rows, or run a statement supplied by the caller.
 */
using VELLENO.Model;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Linq;

namespace VELLENO.DAL
{
    public static class SetUpDAL
    {
        //判断是否已存在服务器地址
        public static bool IsExistServicer()
        {
            string selectdal = "select * from ServicerSet";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable dt = SQLiteHelper.ExecuteDataTable(myConnection, selectdal, null);
            // Any row at all counts: one or more rows gives true, and an empty table gives false.
            if (dt.Rows.Count != 0)
            {
                return true;
            }
            return false;
        }
        //查询
        public static List<Servicer> GetAllServicer()
        {
            List<Servicer> servicerInfo = new List<Servicer>();

            string selectdal = "select * from ServicerSet";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable dt = SQLiteHelper.ExecuteDataTable(myConnection, selectdal, null);
            // Each row of the result is turned into a Servicer by the ToList extension, so an
            // empty table gives an empty list.
            servicerInfo =dt.ToList<Servicer>();//dataTable 转换成list

            return servicerInfo;
        }
        //插入一条
        public static void InsertServicer(Servicer servicerInfo)
        {

            SQLiteParameter[] paras ={
                        new SQLiteParameter("@Address",servicerInfo.Address),
                        new SQLiteParameter("@Port",servicerInfo.Port)
                        };
            string query = @"insert into ServicerSet (Address,Port) values (@Address,@Port)";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            SQLiteHelper.ExecuteNonQuery(myConnection, query, paras);
        }
        //更新一条
        public static void UpdateServicer(Servicer servicerInfo)
        {

            SQLiteParameter[] paras ={
                        new SQLiteParameter("@Address",servicerInfo.Address),
                        new SQLiteParameter("@Port",servicerInfo.Port)
                        };
            // The where 1=1 condition matches every row, so every stored entry gets the same
            // address and port; when the table is empty nothing is changed and nothing is
            // inserted.
            string query = @"Update ServicerSet set " + "Address = @Address,Port = @Port where 1=1";


            SQLiteConnection myConnection = ConnMng.GetConnection();
            SQLiteHelper.ExecuteNonQuery(myConnection, query, paras);
        }
        public static void ExcuteUpdateSql(string sql)
        {
            SQLiteConnection myConnection = ConnMng.GetConnection();
            // The statement text is run exactly as passed, with no parameters.
            SQLiteHelper.ExecuteNonQuery(myConnection, sql, null);
        }


    }
}
