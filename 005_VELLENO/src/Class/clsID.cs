/*
 * Returns the next integer ID for a table: the largest value in the given column plus one, or 1
 * when the column has no values.
 */
using System;
using Microsoft.VisualBasic;
using System.Data.OleDb;

namespace VELLENO.Class
{
    class clsID
    {
        OleDbCommand cmd;
        OleDbConnection conn = new OleDbConnection();

        DataManager dm = new DataManager();
        public clsID()
        {

        }
        public int MaxID(string TableName, string FieldName)
        {
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            int Max_ID=0;
            string SQL;
            OleDbDataReader dr;
            
            SQL = "select Max (" + FieldName + ") from [" + TableName + "]";
            cmd.CommandText = SQL;
            dr = cmd.ExecuteReader();
            dr.Read();
            // An empty table makes MAX return NULL, which reads back as an empty string; otherwise
            // a stored maximum of 41 yields 42.
            if (dr[0].ToString() != "")
            {
                Max_ID = Convert.ToInt32(dr[0].ToString());
                Max_ID = Max_ID + 1;
            }
            else
            {
                Max_ID = 1;
            }
            dr.Close();
            return Max_ID;
        }
    }
}
