/*
 * Builds a one-row DataTable named "Images", with two byte-array columns, from the logoimg value
 * of the first configuration row. Callers get a single row whether or not a logo is stored; only
 * the img column is ever filled.
 */
using System.Data.OleDb;
namespace VELLENO.Class
{
    using System;
    using System.Data;

    internal class GetLogo
    {
        private DataManager dm = new DataManager();

        /// <summary>
        /// Static and bound to the shared DataManager.conn, so no instance is needed; Rows[0]
        /// requires the configuration table to hold at least one row.
        /// </summary>
        public static DataTable ImageTable()
        {
            Byte[] img;
            DataTable imgTF = new DataTable();
            imgTF.TableName = "Images";
            imgTF.Columns.Add("img", Type.GetType("System.Byte[]"));
            imgTF.Columns.Add("img1", Type.GetType("System.Byte[]"));

            DataRow row;
            DataSet ds = new DataSet();
            string sql = "Select logoimg from configuration";
            OleDbDataAdapter da = new OleDbDataAdapter(sql, DataManager.conn);
            da.Fill(ds, "Configuration");

            img = new Byte[0];
            // A database null converts to an empty string and takes the else branch; a stored byte
            // array converts to its type name, which is never empty.
            if (ds.Tables[0].Rows[0].ItemArray[0].ToString() != "")
            {
                img = (Byte[])ds.Tables[0].Rows[0].ItemArray[0];
                row = imgTF.NewRow();
                row[0] = img;
                imgTF.Rows.Add(row);
            }
            else
            {
                row = imgTF.NewRow();
                imgTF.Rows.Add(row);
            }

            return imgTF;
        }
    }
}
