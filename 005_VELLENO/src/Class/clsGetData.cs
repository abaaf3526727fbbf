/*
 * Builds SELECT statements for an OleDb database from table names, field lists and parallel filter
 * arrays, runs them on the connection that DataManager.GetConnection prepares, and either binds
 * the rows to WinForms grids, combo boxes and list views or returns DataSets and single values.
 * Nearly every method calls DataManager.GetConnection first and then queries through
 * DataManager.conn, or through the command from DataManager.getCommand. In the filter builders,
 * AndField, Conditions and AndValue are read together at each index from 0 to AndCount inclusive.
 * Most values become positional ? parameters, collected in a list in the order their marks appear
 * and attached by AddValueParameters. IN and NOT IN lists, BETWEEN ranges and DateTime values are
 * written straight into the SQL text instead. A few helpers round this out: a numeric test, a
 * config-file reader, a joining-date check and a phone-number pattern.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Data;
using System.Drawing;
using System.IO;
using System.Globalization;
using VELLENO.GeneralForms;

namespace VELLENO.Class
{
    /// <summary>
    /// The cmd and ad fields are reassigned inside the methods that use them. No call relies on a
    /// value an earlier call left there, except through the shared command returned by
    /// DataManager.getCommand.
    /// </summary>
    class clsGetData
    {
        /// <summary>
        /// Queries here run on DataManager.conn, not on this connection. Some methods still call
        /// Close on this one after filling.
        /// </summary>
        public OleDbConnection conn = new OleDbConnection();
        private OleDbCommand cmd;
        private OleDbDataAdapter ad ;        

        DataManager dm = new DataManager();
        private string singleqt = "'";

        /// <summary>
        /// Only retriveImage uses this, through its getConn method.
        /// </summary>
        NewConnection oleCon = new NewConnection();

        public clsGetData()
        {
        }

        /// <summary>
        /// Selects ValueMember and then DisplayMember from the bracketed table, adding an ORDER BY
        /// on orderfield when orderby is true. Both member strings go into the SQL as written, so
        /// each may be a column list or an expression.
        /// </summary>
        public void FillGrid(DataGridView dgv, string TableName, string DisplayMember, string ValueMember, bool orderby, string orderfield)
        {
            DataManager.GetConnection();

            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            DataTable dt = new DataTable(TableName);
            OleDbDataAdapter ad = null;
            if(orderby)
                ad = new OleDbDataAdapter("Select " + ValueMember + "," + DisplayMember + " From [" + TableName + "] ORDER BY "+orderfield , DataManager.conn);
            else
                ad = new OleDbDataAdapter("Select " + ValueMember + "," + DisplayMember + " From [" + TableName + "]" , DataManager.conn);

            ad.Fill(ds, TableName);
            dgv.DataSource = ds;
            // For a table with no display expression, ToString returns its TableName. The grid
            // therefore binds to the table that Fill just created under that name.
            dgv.DataMember = ds.Tables[TableName].ToString();
        }

       
        /// <summary>
        /// The combo's source table starts with a placeholder row (0, "Select"), and the query rows
        /// are copied in after it. Both columns are created without a type, so they hold strings.
        /// For example, query rows (3,"A") and (5,"B") give the items Select/"0", A/"3", B/"5".
        /// </summary>
        public void Fillcombo(ComboBox Cmb, string TableName, string DisplayMember, string ValueMember, bool orderby, string orderfield)
        {
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataTable dt = new DataTable(TableName);
            DataSet dx = new DataSet();
            DataSet dxa = new DataSet();
            dt.Columns.Add(ValueMember);
            dt.Columns.Add(DisplayMember);
            dt.Rows.Add(0, "Select");
            dxa.Tables.Add(dt);
            if(orderby)
                ad = new OleDbDataAdapter("Select " + ValueMember + "," + DisplayMember + " From [" + TableName + "] ORDER BY "+orderfield, DataManager.conn);
            else
                ad = new OleDbDataAdapter("Select " + ValueMember + "," + DisplayMember + " From [" + TableName + "]", DataManager.conn);

            // dx is empty before this Fill, so Tables[0] below is the table just filled. Its first
            // two columns come in the select order: ValueMember, then DisplayMember.
            ad.Fill(dx, TableName);
            // Copies by position (ItemArray[0] and [1]), not by name. The placeholder row
            // therefore stays first.
            for (int i = 0; i <= dx.Tables[0].Rows.Count - 1; i++)
            {
                dxa.Tables[0].Rows.Add(dx.Tables[0].Rows[i].ItemArray[0],
                                      dx.Tables[0].Rows[i].ItemArray[1]);
            }
            // dt was created with TableName, so this lookup finds the table that has the
            // placeholder row.
            Cmb.DataSource = dxa.Tables[TableName];
            Cmb.ValueMember = ValueMember;
            Cmb.DisplayMember = DisplayMember;
        }
      
        /// <summary>
        /// AndCount is the last index, not the number of filters. For example, AndField
        /// {"Active","Name"}, Conditions {"=","LIKE"}, AndValue {1,"ab"} with AndCount 1 produces
        /// "WHERE Active = ? AND Name LIKE  ?" with the parameters [1, "%ab%"].
        /// </summary>
        public void Fillcombo(ComboBox Cmb, string TableName, string DisplayMember, string ValueMember, object[] AndField, object[] AndValue, object[] Conditions, int AndCount, bool orderby, string orderfield)
        {
            //to fill a combo with condition
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            string SqlStatement = "";
            List<object> paramValues = new List<object>();
            DataTable dt = new DataTable(TableName);
            DataSet dx = new DataSet();
            DataSet dxa = new DataSet();
            dt.Columns.Add(ValueMember);
            dt.Columns.Add(DisplayMember);
            dt.Rows.Add(0, "Select");

            dxa.Tables.Add(dt);
            SqlStatement = "Select " + ValueMember + "," + DisplayMember + " From [" + TableName + "] WHERE ";

            // Inclusive bound, so each of AndField, Conditions and AndValue needs at least
            // AndCount + 1 entries, or indexing throws.
            for (int i = 0; i <= AndCount; i++)
            {
                if (i != 0)
                {
                    SqlStatement += " AND ";
                }
                SqlStatement = SqlStatement + "" + AndField[i] + " " + Conditions[i];
                // The branch depends on whether the value's text parses as a double under
                // IsNumeric. Numbers keep their original type when passed as parameters;
                // everything else is passed as a string.
                if (IsNumeric(AndValue[i]))
                {
                    // Only this numeric branch upper-cases the condition. The string branch below
                    // compares against "LIKE", "IN" and "NOT IN" exactly, so lower-case forms fall
                    // through to the plain ? case there.
                    if (Convert.ToString(Conditions[i]).ToUpper() == "IN" || Convert.ToString(Conditions[i]).ToUpper() == "NOT IN")
                    {
                        // For IN and NOT IN, the value is pasted inside parentheses as a
                        // ready-made list, because a single ? cannot stand for several values.
                        SqlStatement = SqlStatement + "  (" + AndValue[i] + ")";
                    }
                    else
                    {
                        // The mark is appended at the same step as its value, which keeps the list
                        // order matched to the mark order that OleDb binds by.
                        SqlStatement = SqlStatement + " ?";
                        paramValues.Add(AndValue[i]);
                    }
                }
                else
                {
                    if (Convert.ToString(Conditions[i]) == "LIKE")
                    {
                        SqlStatement = SqlStatement + "  ?";
                        // Wraps the value in % on both sides, so the filter matches the text
                        // anywhere in the field.
                        paramValues.Add("%" + AndValue[i] + "%");
                    }
                    else if (Convert.ToString(Conditions[i]) == "NOT IN")
                    {
                        SqlStatement = SqlStatement + "  (" + AndValue[i] + ")";
                    }
                    else if (Convert.ToString(Conditions[i]) == "IN")
                    {
                        SqlStatement = SqlStatement + "  (" + AndValue[i] + ")";
                    }
                    else
                    {
                        SqlStatement = SqlStatement + " ?";
                        paramValues.Add(Convert.ToString(AndValue[i]));

                    }
                }
            }
            if (orderby == true)
            {
                // orderfield goes into the SQL as text after the WHERE clause.
                SqlStatement = SqlStatement + " ORDER BY " + orderfield;
            }

            OleDbDataAdapter ad = new OleDbDataAdapter(SqlStatement, DataManager.conn);
            // Attaches the collected values in order. AddValueParameters clears any earlier
            // parameters first.
            AddValueParameters(ad.SelectCommand, paramValues);


            ad.Fill(dx, TableName);
            for (int i = 0; i <= dx.Tables[0].Rows.Count - 1; i++)
            {
                dxa.Tables[0].Rows.Add(dx.Tables[0].Rows[i].ItemArray[0],
                                      dx.Tables[0].Rows[i].ItemArray[1]);
            }
            Cmb.DataSource = dxa.Tables[TableName];
            Cmb.ValueMember = ValueMember;
            Cmb.DisplayMember = DisplayMember;
        }
        
        /// <summary>
        /// Runs the caller's complete query with its ? marks filled from values. The rows are
        /// appended to the prepared "Temp" table, after the optional placeholder row. Fill matches
        /// columns by name, so the query's columns must be named sValueMember and sDisplayMember to
        /// land in the prepared columns; any other column is added beside them.
        /// </summary>
        public void Fillcombo_Distinct(ComboBox Cmb, string sQuery, string sDisplayMember, string sValueMember, bool IsSelectOpt, params object[] values)
        {
            DataManager.GetConnection();
            cmd = DataManager.getCommand();

            DataTable dt = new DataTable("Temp");
            DataSet ds = new DataSet();
            dt.Columns.Add(sValueMember);
            dt.Columns.Add(sDisplayMember);
            if (IsSelectOpt == true)
            {
                // The placeholder row gives the first item the value 0, as in Fillcombo.
                dt.Rows.Add(0, "Select");
            }

            ds.Tables.Add(dt);
           
            ad = new OleDbDataAdapter(sQuery, DataManager.conn);
            AddValues(ad.SelectCommand, values);
            ad.Fill(ds, "Temp");
           
            Cmb.DataSource = ds.Tables[0];
            // When no value member is given, the combo's value is the whole row rather than one
            // column.
            if(!string.IsNullOrEmpty(sValueMember))
                Cmb.ValueMember = sValueMember;
            Cmb.DisplayMember = sDisplayMember;
        }

        /// <summary>
        /// Always sorts with "ORDER BY FName,MName,LName". Each item's Name is column 0 and its
        /// Text joins columns 1 to 3 with spaces, so the fields must give at least four columns in
        /// that layout. Items are appended to whatever the list already holds.
        /// </summary>
        public void FillList(ListView lst, string TableName, string DisplayMember, string ValueMember, object[] fields, object[] Display, int count, int AndCount, object[] AndField, object[] AndValue, object[] Conditions)
        {
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            ListViewItem items;
            DataTable dt = new DataTable(TableName);
            DataSet ds = new DataSet();
            DataSet dxa = new DataSet();
            dt.Columns.Add(ValueMember);
            dt.Columns.Add(DisplayMember);
            dxa.Tables.Add(dt);

            // This overload always adds a WHERE clause unless AndField[0] is null, so the filter
            // arrays follow the same index rules as the other condition builders.
            ds = GetDataAsOutByCondition(TableName, fields, Display, count, AndCount, AndField, AndValue, Conditions, "ORDER BY FName,MName,LName");
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                items = new ListViewItem();
                items.Name = ds.Tables[0].Rows[i][0].ToString();
                items.Text = ds.Tables[0].Rows[i][1].ToString() + " " + ds.Tables[0].Rows[i][2].ToString() + " " + ds.Tables[0].Rows[i][3].ToString();
                lst.Items.Add(items);
            }
        }

        /// <summary>
        /// Returns every column and row of TableName. The name is inserted without brackets, unlike
        /// most other methods here.
        /// </summary>
        public DataSet GetDataAsOut(string TableName)
        {
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            string sql = "Select * From " + TableName;
            OleDbDataAdapter ad = new OleDbDataAdapter(sql, DataManager.conn);
            ad.Fill(ds, TableName);
            conn.Close();
            return ds;
        }

        /// <summary>
        /// obj[0] is the key field, obj[1] the key value and obj[2] through obj[NofoFields] the
        /// columns to select. For example, {"StudID", 7, "Name", "Age"} with NofoFields 3 gives
        /// "Select Name,Age From [T] where StudID = 7". The key value is inserted as literal text,
        /// so a string key must carry its own quotes.
        /// </summary>
        public object GetDataAsOut(string TableName, object[] obj, Int32 NofoFields)
        {
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            object dr; 
            DataSet ds = new DataSet();
            OleDbDataReader oda;
            string sql = "Select ";

            for (int i = 2; i <= NofoFields; i++)
            {
                sql = sql + obj[i] + ",";
            }

            // Removes the trailing comma. If NofoFields is below 2, no column is added,
            // LastIndexOf returns -1, and Remove throws.
            int index = sql.LastIndexOf(",");
            sql = sql.Remove(index, 1);
            sql = sql + " From [" + TableName + "] where " + obj[0];
            sql = sql + " = " + obj[1];
            cmd.CommandText = sql;
            oda = cmd.ExecuteReader();
            // Read moves to the first row. HasRows then tells whether any row came back, and an
            // empty result returns null.
            oda.Read();
            if (oda.HasRows)
            {
                // Only the first selected column of the first row is returned, even when more
                // columns were asked for.
                dr = oda[0];
            }
            else
                dr = null;

            oda.Close();
            return dr;
        }

        /// <summary>
        /// Builds the same statement as GetDataAsOut(TableName, obj, NofoFields), but returns every
        /// matching row in a DataSet table named TableName.
        /// </summary>
        public DataSet GetDataAsOut1(string TableName, object[] obj, Int32 NofoFields)
        {
           DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            string sql = "Select ";
            for (int i = 2; i <= NofoFields; i++)
            {
                sql = sql + obj[i] + ",";
            }
            int index = sql.LastIndexOf(",");
            sql = sql.Remove(index, 1);
            sql = sql + " From [" + TableName + "] where " + obj[0] ;
            sql = sql + " = " + obj[1] ;
            OleDbDataAdapter da = new OleDbDataAdapter(sql, DataManager.conn);
            da.Fill(ds, TableName);
            conn.Close();
            return ds;
        }

        /// <summary>
        /// Reads Photo from StudentReg for the given id, using oleCon's connection. Each row's
        /// bytes are decoded as an image and saved to photo.jpeg in the temp folder, overwriting
        /// any earlier file. The bytes of the last row read are returned, or null when nothing
        /// matches.
        /// </summary>
        public byte[] retriveImage(int studID)
        {
            string queryString = "select Photo from StudentReg where StudID=" + studID;
            OleDbCommand cmd = new OleDbCommand(queryString, oleCon.getConn());
            byte[] photo = null;
            using (OleDbDataReader rdr = cmd.ExecuteReader())
            {
                while (rdr.Read())
                {
                    // The cast to byte[] fails when the column holds DBNull. Image.FromStream
                    // fails when the bytes are not a readable image.
                    photo = (byte[])rdr["Photo"];
                    using (MemoryStream ms = new MemoryStream(photo))
                    using (Image returnImage = Image.FromStream(ms))
                    {
                        returnImage.Save(Path.Combine(Path.GetTempPath(), "photo.jpeg"));
                    }
                }
            }
            return photo;
        }

        /// <summary>
        /// Same layout of obj as GetDataAsOut1. Here, however, obj[1] is always written as a quoted
        /// string literal with inner single quotes doubled, so O'Neil becomes 'O''Neil'.
        /// </summary>
        public DataSet GetDataAsOut2(string TableName, object[] obj, Int32 NofoFields)
        {
           DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            string sql = "Select ";
            for (int i = 2; i <= NofoFields; i++)
            {
                sql = sql + obj[i] + ",";
            }
            string Value = obj[1].ToString().Replace("'", "''");
            int index = sql.LastIndexOf(",");
            sql = sql.Remove(index, 1);
            sql = sql + " From [" + TableName + "] where " + obj[0];
            sql = sql + " = " + "'" + Value + "'";
            OleDbDataAdapter da = new OleDbDataAdapter(sql, DataManager.conn);
            da.Fill(ds, TableName);
            return ds;
        }

        /// <summary>
        /// Create and returns the DataSet having records based filter 
        /// </summary>
        /// <param name="TableName">Table Name</param>
        /// <param name="fields">Field names which need to be in the DataSet</param>
        /// <param name="Display">Alias Name for fields parameter</param>
        /// <param name="NoOfFields">No Of elements in fields and display array</param>
        /// <param name="AndCount">No of elements in AndField , AndValue, AndCondition</param>
        /// <param name="AndField">Fields to which filterting is needed</param>
        /// <param name="AndValue">Filter value</param>
        /// <param name="Conditions">AND CONDITION</param>
        public DataSet GetDataAsOutByCondition_old(string TableName, object[] fields, object[] Display, Int32 NoOfFields, Int32 AndCount, object[] AndField, object[] AndValue, object[] Conditions)
        {
           // Every filter index from 0 to AndCount goes into the WHERE clause, whatever its value.
           // A null AndField[0] drops the WHERE clause and returns all rows.
           DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            string[] Temp;
            List<object> paramValues = new List<object>();
            string sql = "Select ";
            for (int i = 0; i < NoOfFields; i++)
            {
                sql = sql + fields[i] + " as " + Display[i] + ",";
            }
            int index = sql.LastIndexOf(",");
            sql = sql.Remove(index, 1);
            // A null first filter field is the signal for "no filter". The other filter arrays are
            // not read in that case.
            if (AndField[0] != null)
            {
                sql = sql + " From [" + TableName + "] where ";
                for (int i = 0; i <= AndCount; i++)
                {
                    if (i != 0)
                    {
                        sql += " AND ";
                    }
                    sql = sql + AndField[i] + " " + Conditions[i] ;
                    if (IsNumeric(AndValue[i]))
                    {
                        if (Convert.ToString(Conditions[i]).ToUpper() == "IN" || Convert.ToString(Conditions[i]).ToUpper() == "NOT IN")
                        {
                            sql = sql + "  (" + AndValue[i] + ")";
                        }
                        else
                        {
                            sql = sql + " ?";
                            paramValues.Add(AndValue[i]);
                        }
                    }
                    else
                    {
                        if (Convert.ToString(Conditions[i]) == "LIKE")
                        {
                            // Strips surrounding single quotes before the value is wrapped in %,
                            // so "'ab'" becomes "%ab%". The trimmed text is also written back into
                            // the caller's AndValue array.
                            AndValue[i] = AndValue[i].ToString().Trim('\'');     
                            sql = sql + "  ?";
                            paramValues.Add("%" + AndValue[i] + "%");
                        }
                        else if (Convert.ToString(Conditions[i]) == "NOT IN")
                        {
                            sql = sql + "  (" + AndValue[i] + ")";
                        }
                        else if (Convert.ToString(Conditions[i]) == "IN")
                        {
                            sql = sql + "  (" + AndValue[i] + ")";
                        }
                        else if (Convert.ToString(Conditions[i]) == "BETWEEN")
                        {
                            // BETWEEN expects both bounds in one comma-separated string, so "a,b"
                            // becomes " #a# AND #b# ". A value with no comma leaves Temp with one
                            // entry, and Temp[1] throws.
                            Temp = AndValue[i].ToString().Split(',');                            
                            sql = sql + " #" + Temp[0] + "# AND #" + Temp[1] + "# ";

                        }
                        else
                        {
                            // A DateTime value is written into the SQL between # delimiters, using
                            // the format from getSettings.get_set_Date_MMddyyyy. Any other value
                            // is passed as a string parameter.
                            if (AndValue[i].GetType().ToString() != "System.DateTime")
                            {
                                sql = sql + " ?";
                                paramValues.Add(Convert.ToString(AndValue[i]));
                            }
                            else
                            {
                                DateTime temp = (DateTime)AndValue[i];
                                sql = sql + " #" + getSettings.get_set_Date_MMddyyyy(temp.Date) + "#";
                            }
                        }
                    }
                }
            }
            else
            {
                sql = sql + " From [" + TableName + "] " ;
            }
            OleDbDataAdapter ad = new OleDbDataAdapter(sql, DataManager.conn);
            AddValueParameters(ad.SelectCommand, paramValues);
            ad.Fill(ds, TableName);
            return ds;
        }

        /// <summary>
        /// Create and returns the DataSet having records based filter 
        /// </summary>
        /// <param name="TableName">Table Name</param>
        /// <param name="fields">Field names which need to be in the DataSet</param>
        /// <param name="Display">Alias Name for fields parameter</param>
        /// <param name="NoOfFields">No Of elements in fields and display array</param>
        /// <param name="AndCount">No of elements in AndField , AndValue, AndCondition</param>
        /// <param name="AndField">Fields to which filterting is needed</param>
        /// <param name="AndValue">Filter value</param>
        /// <param name="Conditions">AND CONDITION</param>
        public DataSet GetDataAsOutByCondition(string TableName, object[] fields, object[] Display, Int32 NoOfFields, Int32 AndCount, object[] AndField, object[] AndValue, object[] Conditions)
        {
           // Unlike GetDataAsOutByCondition_old, this overload skips any filter whose value's text
           // is empty and adds WHERE only when a filter remains. For example, AndValue {"", 5}
           // with AndField {"Name","Id"} and Conditions {"LIKE","="} gives only "where Id = ?"
           // with the parameter [5].
           DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            string[] Temp;
            string sCondition = "";
            List<object> paramValues = new List<object>();
            string sql = "Select ";
            for (int i = 0; i < NoOfFields; i++)
            {
                sql = sql + fields[i] + " as " + Display[i] + ",";
            }
            int index = sql.LastIndexOf(",");
            sql = sql.Remove(index, 1);
            if (AndField[0] != null)
            {
                sql = sql + " From [" + TableName + "] ";
                for (int i = 0; i <= AndCount; i++)
                {
                    // A null value throws here, because ToString is called before any check.
                    if (AndValue[i].ToString().Length > 0)
                    {
                        // " AND " is added only before the second and later kept filters, so
                        // skipped entries leave no dangling joiner.
                        if (sCondition.Length > 0)
                        {
                            sCondition += " AND ";
                        }
                        sCondition = sCondition + AndField[i] + " " + Conditions[i];
                        if (IsNumeric(AndValue[i]))
                        {
                            if (Convert.ToString(Conditions[i]).ToUpper() == "IN" || Convert.ToString(Conditions[i]).ToUpper() == "NOT IN")
                            {
                                sCondition = sCondition + "  (" + AndValue[i] + ")";
                            }
                            else
                            {
                                sCondition = sCondition + " ?";
                                paramValues.Add(AndValue[i]);
                            }
                        }
                        else
                        {
                            if (Convert.ToString(Conditions[i]) == "LIKE")
                            {
                                // As in the other builders, the quote-trimmed value is also
                                // written back into the caller's array.
                                AndValue[i] = AndValue[i].ToString().Trim('\'');
                                sCondition = sCondition + "  ?";
                                paramValues.Add("%" + AndValue[i] + "%");
                            }
                            else if (Convert.ToString(Conditions[i]) == "NOT IN")
                            {
                                sCondition = sCondition + "  (" + AndValue[i] + ")";
                            }
                            else if (Convert.ToString(Conditions[i]) == "IN")
                            {
                                sCondition = sCondition + "  (" + AndValue[i] + ")";
                            }
                            else if (Convert.ToString(Conditions[i]) == "BETWEEN")
                            {
                                Temp = AndValue[i].ToString().Split(',');
                                sCondition = sCondition + " #" + Temp[0] + "# AND #" + Temp[1] + "# ";

                            }
                            else
                            {
                                if (AndValue[i].GetType().ToString() != "System.DateTime")
                                {
                                    sCondition = sCondition + " ?";
                                    paramValues.Add(Convert.ToString(AndValue[i]));
                                }
                                else
                                {
                                    DateTime dt = (DateTime)AndValue[i];
                                    sCondition = sCondition + " #" + getSettings.get_set_Date_MMddyyyy(dt.Date) + "#";
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                sql = sql + " From [" + TableName + "] ";
            }
            // With every filter skipped, sCondition stays empty and the query returns all rows of
            // the table.
            if (sCondition.Length > 0)
                sql += " where ";
            sql += sCondition;
            OleDbDataAdapter ad = new OleDbDataAdapter(sql, DataManager.conn);
            AddValueParameters(ad.SelectCommand, paramValues);
            ad.Fill(ds, TableName);
            return ds;
        }

        /// <summary>
        /// Create and returns the DataSet having records based filter 
        /// </summary>
        /// <param name="TableName">Table Name</param>
        /// <param name="fields">Field names which need to be in the DataSet</param>
        /// <param name="Display">Alias Name for fields parameter</param>
        /// <param name="NoOfFields">No Of elements in fields and display array</param>
        /// <param name="AndCount">No of elements in AndField , AndValue, AndCondition</param>
        /// <param name="AndField">Fields to which filterting is needed</param>
        /// <param name="AndValue">Filter value</param>
        /// <param name="Conditions">AND CONDITION</param>
        public DataSet GetDataAsOutByCondition(string TableName, object[] fields, object[] Display, Int32 NoOfFields, Int32 AndCount, object[] AndField, object[] AndValue, object[] Conditions, string orderBy)
        {
            // Builds exactly like GetDataAsOutByCondition_old, then appends orderBy after a single
            // space. The string must therefore include the ORDER BY keywords itself, as FillList's
            // "ORDER BY FName,MName,LName" does.
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            string[] Temp;
            List<object> paramValues = new List<object>();
            string sql = "Select ";
            for (int i = 0; i < NoOfFields; i++)
            {
                sql = sql + fields[i] + " as " + Display[i] + ",";
            }
            int index = sql.LastIndexOf(",");
            sql = sql.Remove(index, 1);
            if (AndField[0] != null)
            {
                sql = sql + " From [" + TableName + "] where ";
                for (int i = 0; i <= AndCount; i++)
                {
                    if (i != 0)
                    {
                        sql += " AND ";
                    }
                    sql = sql + AndField[i] + " " + Conditions[i];
                    if (IsNumeric(AndValue[i]))
                    {
                        if (Convert.ToString(Conditions[i]).ToUpper() == "IN" || Convert.ToString(Conditions[i]).ToUpper() == "NOT IN")
                        {
                            sql = sql + "  (" + AndValue[i] + ")";
                        }
                        else
                        {
                            sql = sql + " ?";
                            paramValues.Add(AndValue[i]);
                        }
                    }
                    else
                    {
                        if (Convert.ToString(Conditions[i]) == "LIKE")
                        {
                            AndValue[i] = AndValue[i].ToString().Trim('\'');
                            sql = sql + "  ?";
                            paramValues.Add("%" + AndValue[i] + "%");
                        }
                        else if (Convert.ToString(Conditions[i]) == "NOT IN")
                        {
                            sql = sql + "  (" + AndValue[i] + ")";
                        }
                        else if (Convert.ToString(Conditions[i]) == "IN")
                        {
                            sql = sql + "  (" + AndValue[i] + ")";
                        }
                        else if (Convert.ToString(Conditions[i]) == "BETWEEN")
                        {
                            Temp = AndValue[i].ToString().Split(',');
                            sql = sql + " #" + Temp[0] + "# AND #" + Temp[1] + "# ";

                        }
                        else
                        {
                            if (AndValue[i].GetType().ToString() != "System.DateTime")
                            {
                                sql = sql + " ?";
                                paramValues.Add(Convert.ToString(AndValue[i]));
                            }
                            else
                            {
                                DateTime dt = (DateTime)AndValue[i];
                                sql = sql + " #" + getSettings.get_set_Date_MMddyyyy(dt.Date) + "#";
                            }
                        }
                    }
                }
            }
            else
            {
                sql = sql + " From [" + TableName + "] ";
            }
            // Appended even when orderBy is empty, which only adds a trailing space.
            sql += " " + orderBy;
            OleDbDataAdapter ad = new OleDbDataAdapter(sql, DataManager.conn);
            AddValueParameters(ad.SelectCommand, paramValues);
            ad.Fill(ds, TableName);
            return ds;
        }

        /// <summary>
        /// Create and returns the DataSet having all records of the table
        /// </summary>
        /// <param name="TableName">Table Name</param>
        /// <param name="NoOfFields">No Of elements in fields and display array</param>
        /// <param name="fields">Field names which need to be in the DataSet</param>
        /// <param name="Display">Alias Name for fields parameter</param>
        public DataSet GetDataAsOutByCondition(string TableName, int NoOfFields, object[] fields, object[] Display)
        {
            // Selects the listed fields under their alias names from every row of the table, with
            // no filter.
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            string sql = "Select ";
            for (int i = 0; i < NoOfFields; i++)
            {
                sql = sql + fields[i] + " as " + Display[i] + ",";
            }
            int index = sql.LastIndexOf(",");
            sql = sql.Remove(index, 1);
            sql = sql + " From [" + TableName + "] ";
            OleDbDataAdapter ad = new OleDbDataAdapter(sql, DataManager.conn);
            ad.Fill(ds, TableName);
            conn.Close();
            return ds;
        }

        /// <summary>
        /// Create and returns the DataSet having records based filter 
        /// </summary>
        /// <param name="TableName">Table Name</param>
        /// <param name="fields">Field names which need to be in the DataSet</param>
        /// <param name="Display">Alias Name for fields parameter</param>
        /// <param name="NoOfFields">No Of elements in fields and display array</param>
        /// <param name="AndCount">No of elements in AndField , AndValue, AndCondition</param>
        /// <param name="AndField">Fields to which filterting is needed</param>
        /// <param name="AndValue">Filter value</param>
        /// <param name="Conditions">AND CONDITION</param>
        public DataSet GetDataAsOutByConditionForSearch(string TableName, object[] fields, object[] Display, Int32 NoOfFields, Int32 AndCount, object[] AndField, object[] AndValue, object[] Conditions)
        {
            // A search variant. It has no numeric branch, so numbers are passed as string
            // parameters, and it has no BETWEEN case.
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            List<object> paramValues = new List<object>();
            string sql = "Select ";
            for (int i = 0; i < NoOfFields; i++)
            {
                sql = sql + fields[i] + " as " + Display[i] + ",";
            }
            int index = sql.LastIndexOf(",");
            sql = sql.Remove(index, 1);
            if (AndField[0] != null)
            {
                sql = sql + " From [" + TableName + "] where ";
                for (int i = 0; i <= AndCount; i++)
                {
                    if (i != 0)
                    {
                        sql += " AND ";
                    }
                    sql = sql + AndField[i] + " " + Conditions[i];
                    // LIKE here adds % only at the end, so "ab" matches text that starts with "ab"
                    // rather than text that contains it.
                    if (Convert.ToString(Conditions[i]) == "LIKE")
                    {
                        sql = sql + "  ?";
                        paramValues.Add(AndValue[i] + "%");
                    }
                    else if (Convert.ToString(Conditions[i]) == "NOT IN")
                    {
                        sql = sql + "  (" + AndValue[i] + ")";
                    }
                    else if (Convert.ToString(Conditions[i]) == "IN")
                    {
                        sql = sql + "  (" + AndValue[i] + ")";
                    }
                    else
                    {
                        if (AndValue[i].GetType().ToString() != "System.DateTime")
                        {
                            sql = sql + " ?";
                            paramValues.Add(Convert.ToString(AndValue[i]));
                        }
                        else
                        {
                            DateTime dt = (DateTime)AndValue[i];
                            sql = sql + " #" + getSettings.get_set_Date_MMddyyyy(dt.Date) + "#";
                        }
                    }
                }
            }
            else
            {
                sql = sql + " From [" + TableName + "] ";
            }
            OleDbDataAdapter ad = new OleDbDataAdapter(sql, DataManager.conn);
            AddValueParameters(ad.SelectCommand, paramValues);
            ad.Fill(ds, TableName);
            return ds;
        }

        /// <summary>
        /// Create and returns the DataSet having records based filter 
        /// </summary>
        /// <param name="TableName">Table Name</param>
        /// <param name="fields">Field names which need to be in the DataSet</param>
        /// <param name="Display">Alias Name for fields parameter</param>
        /// <param name="NoOfFields">No Of elements in fields and display array</param>
        /// <param name="AndCount">No of elements in AndField , AndValue, AndCondition</param>
        /// <param name="AndField">Fields to which filterting is needed</param>
        /// <param name="AndValue">Filter value</param>
        /// <param name="Conditions">AND CONDITION</param>
        public object GetDataAsOutByCondition1(string TableName, object[] fields, object[] Display, Int32 NoOfFields, Int32 AndCount, object[] AndField, object[] AndValue, object[] Conditions)
        {
           // Always writes a WHERE clause, so AndField, Conditions and AndValue must hold entries
           // 0 to AndCount. The query runs on the shared command from DataManager.getCommand and
           // returns one value: the first column of the first row.
           DataManager.GetConnection();
            cmd = DataManager.getCommand();
            OleDbDataReader oda;
            object dr;
            List<object> paramValues = new List<object>();
            string sql = "Select ";
            for (int i = 0; i < NoOfFields; i++)
            {
                sql = sql + fields[i] + " as " + Display[i] + ",";
            }
            int index = sql.LastIndexOf(",");
            sql = sql.Remove(index, 1);
            sql = sql + " From [" + TableName + "] where ";
            for (int i = 0; i <= AndCount; i++)
            {
                if (i != 0)
                {
                    sql += " AND ";
                }
                sql = sql + AndField[i] + " " + Conditions[i];
                if (IsNumeric(AndValue[i]))
                {
                    if (Convert.ToString(Conditions[i]).ToUpper() == "IN" || Convert.ToString(Conditions[i]).ToUpper() == "NOT IN")
                    {
                        sql = sql + "  (" + AndValue[i] + ")";
                    }
                    else
                    {
                        sql = sql + " ?";
                        paramValues.Add(AndValue[i]);
                    }
                }
                else
                {
                    if (Convert.ToString(Conditions[i]) == "LIKE")
                    {
                        sql = sql + "  ?";
                        paramValues.Add("%" + AndValue[i] + "%");
                    }
                    else if (Convert.ToString(Conditions[i]) == "NOT IN")
                    {
                        sql = sql + "  (" + AndValue[i] + ")";
                    }
                    else if (Convert.ToString(Conditions[i]) == "IN")
                    {
                        sql = sql + "  (" + AndValue[i] + ")";
                    }
                    else
                    {
                        sql = sql + " ?";
                        paramValues.Add(Convert.ToString(AndValue[i]));
                    }
                }
            }
            cmd.CommandText = sql;
            AddValueParameters(cmd, paramValues);
            oda = cmd.ExecuteReader();
            oda.Read();
            if (oda.HasRows)
            {
                // DBNull's text is empty, so a NULL in the first column comes back as the integer
                // 0. A real value comes back as its string form, and a query with no rows returns
                // null.
                dr = oda[0].ToString();
                if (dr.ToString() == "")
                    dr = 0;
            }
            
            else
                dr = null;
            
            oda.Close();
            // The command is shared, so its parameters are cleared after the read. The next user
            // of getCommand then does not inherit them.
            cmd.Parameters.Clear();
            return dr;
        }

        /// <summary>
        /// Converts the value to text and parses it as a double with NumberStyles.Any under the
        /// invariant culture. "12", "-3.5", "1e3" and "(5)" count as numeric; "abc" does not. A
        /// null value becomes "", which is not numeric.
        /// </summary>
        public bool IsNumeric(object Expression)
        {
            bool isNum;
            Double retNum;

            isNum = Double.TryParse(Convert.ToString(Expression), NumberStyles.Any, NumberFormatInfo.InvariantInfo, out  retNum);
            return isNum;
        }

        /// <summary>
        /// Returns null for every input.
        /// </summary>
        public DataSet getdataForSearch(object[] TableName, object[] fields, object[] Display, Int32 NoOfFields, Int32 val)
        {
            return null;
        }

        /// <summary>
        /// Builds an empty table with NoOfColumn columns. A type of "int" gives an Int32 column and
        /// any other type text gives a String column. The table is attached to a new DataSet, so it
        /// must be removed from that set before it can join another.
        /// </summary>
        public DataTable MakeNewDataTble(string TableName, object[] ColumnName, object[] Datatype, Int32 NoOfColumn)
        {
           DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            DataTable dt = new DataTable(TableName);

            ds.Tables.Add(dt);
            for (int i = 0; i < NoOfColumn; i++)
            {
                DataColumn dc;
                if (Datatype[i].ToString() == "int")
                {
                    dc = new DataColumn(ColumnName[i].ToString(), System.Type.GetType("System.Int32"));
                }
                else
                    dc = new DataColumn(ColumnName[i].ToString(), System.Type.GetType("System.String"));
                dt.Columns.Add(dc);
            }
            return dt;
        }

        /// <summary>
        /// Runs a caller-written query whose ? marks are filled from values, in order, and returns
        /// the rows in a DataSet table named tbl.
        /// </summary>
        public DataSet getInfo(string str, string tbl, params object[] values)
        {
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            OleDbDataAdapter da = new OleDbDataAdapter(str, DataManager.conn);
            AddValues(da.SelectCommand, values);
            da.Fill(ds, tbl);
            conn.Close();
            return ds;
        }

        /// <summary>
        /// Runs the statement on the shared command and returns its first value as text. Both no
        /// rows (null) and DBNull come back as "".
        /// </summary>
        public string getInfo(string str)
        {
            object obj = "";
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            cmd.CommandText = str;
            obj = cmd.ExecuteScalar();
            return Convert.ToString(obj);
        }

        /// <summary>The first value of a query whose ? marks take the values, in their order.</summary>
        public string getInfo(string str, object[] values)
        {
            // Uses its own command, so parameters on the shared command from
            // DataManager.getCommand neither affect this query nor get changed by it.
            DataManager.GetConnection();
            OleDbCommand command = new OleDbCommand(str, DataManager.conn);
            AddValues(command, values);
            return Convert.ToString(command.ExecuteScalar());
        }

        /// <summary>The values of a query's ? marks as OleDb parameters, in their order.</summary>
        public static void AddValues(OleDbCommand command, object[] values)
        {
            // Each name is "@p" plus the current parameter count, so values added to a command
            // that already has parameters continue the numbering. A null value is sent as
            // DBNull.Value. OleDb binds these by position, not by name.
            foreach (object value in values)
                command.Parameters.AddWithValue("@p" + command.Parameters.Count, value ?? DBNull.Value);
        }

        /// <summary>
        /// Reads configure.txt in the application folder given by GlobalClass.strApplicatonPath and
        /// returns its last line. A missing file or any read error is caught, and the method
        /// returns "".
        /// </summary>
        public string funGetNetworkPath()
        {
            string sNetworkPath = "";
            try
            {
                using (StreamReader sr = new StreamReader(GlobalClass.strApplicatonPath + "/configure.txt"))
                {

                    String line;
                    // Read lines from the file until the end of 
                    // the file is reached; the last line is kept.
                    while ((line = sr.ReadLine()) != null)
                    {
                        sNetworkPath = line;
                    }
                }
            }
            catch (Exception e)
            {
            }
            return sNetworkPath;
        }

        /// <summary>
        /// sCond may contain ? marks, which are filled from values through getInfo. The result is
        /// true when at least one row matches. The table name is written without brackets, and the
        /// rows come back under sTableNm.
        /// </summary>
        public bool IsAlreadyExist(string sFieldNm, string sTableNm, string sCond, params object[] values)
        {
            bool IsExist = false;
            string sSql = "SELECT " + sFieldNm + " FROM " + sTableNm + " WHERE " + sCond;
            DataSet ds = new DataSet() ;
            ds = getInfo(sSql,sTableNm, values);

            if (ds.Tables[sTableNm].Rows.Count > 0)
                IsExist = true;
            return IsExist;
        }
        //Check if the selected date is prior to the joining date
        public bool IsPriorJoining(DateTime dtSetDate, int iId, string sStaffName, string sMsg, bool IsMonthCheck)
        {
            // Looks up DOJ for the trainer with id iId. Returns true only when the date falls
            // before joining and the user answers No to the confirmation prompt. With no matching
            // trainer, it returns false without a prompt.
            bool IsPriorJoin = false;

            DataSet ds = new DataSet();
            ds = getInfo("SELECT DOJ FROM TrainerDetails WHERE TrainerId=" + iId, "table");

            string sJoinDate = "";
            DateTime dtJoinDate = DateTime.Now.Date;

            if (ds.Tables["table"].Rows.Count > 0)
            {
                sJoinDate = ds.Tables["table"].Rows[0][0].ToString();
                // Parses the stored date text with the current culture's rules.
                dtJoinDate = DateTime.Parse(sJoinDate).Date;

                // For a monthly check, the day is moved to the joining day within the chosen
                // month, clamped to that month's length. A joining day of 31 in a 30-day month
                // gives day 30. A date in the joining month itself is then never before the
                // joining date.
                if(IsMonthCheck)
                    dtSetDate = new DateTime(dtSetDate.Year,dtSetDate.Month,Math.Min(dtJoinDate.Day, DateTime.DaysInMonth(dtSetDate.Year, dtSetDate.Month)));

                if (dtSetDate.Date < dtJoinDate)
                {
                    if (getSettings.Message_Confirmation("Joining Date of " + sStaffName + " is " + dtJoinDate.Date.ToString("dd-MMM-yyyy") + "\nAre you sure you want to continue?") == System.Windows.Forms.DialogResult.No)
                        IsPriorJoin = true;
                }
            }

            return IsPriorJoin;
        }
        /// <summary>
        /// Returns the sum of the first column over every matching row, counting NULLs as 0. For
        /// example, rows 3, NULL and 4 give 7, and no rows give 0. sCondition is added after WHERE
        /// as raw text when it is not empty.
        /// </summary>
        public Int32 getIntergerValue(string sIntFieldName, string sTableName, string sCondition)
        {
            string sSql = "SELECT " + sIntFieldName + " FROM " + sTableName ;
            if (!string.IsNullOrEmpty(sCondition))
                sSql = sSql + " WHERE " + sCondition;

            int iRtn = 0;
            DataManager.GetConnection();
            cmd = DataManager.getCommand();
            DataSet ds = new DataSet();
            OleDbDataAdapter da = new OleDbDataAdapter(sSql, DataManager.conn);
            da.Fill(ds, "Temp");

            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                // Convert.ToInt32 throws for a value that is not numeric or does not fit in an
                // Int32.
                iRtn = iRtn + (ds.Tables[0].Rows[i].IsNull(0) ? 0 : Convert.ToInt32(ds.Tables[0].Rows[i][0]));
            }

            conn.Close();

            return iRtn;

        }

        private static void AddValueParameters(OleDbCommand command, List<object> values)
        {
            command.Parameters.Clear();
            for (int i = 0; i < values.Count; i++)
            {
                command.Parameters.AddWithValue("@p" + i, values[i]);
            }
        }

        //Check if Valid telephone/mobile number
        public bool IsValidMobileNo(string sInput)
        {
            // Accepts either a 3–4 digit prefix, written in parentheses or followed by a hyphen,
            // then 4–9 digits and an optional extension of a hyphen with 1–5 digits; or 4–12 plain
            // digits. For example, "(0123)4567" and "012-3456789-12" match, while "12 345" does
            // not. A null input throws from Regex.Match.
            bool IsValid = false;
            System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(sInput, @"^(((\(\d{3,4}\)|\d{3,4}-)\d{4,9}(-\d{1,5}|\d{0}))|(\d{4,12}))$", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            if (m.Success)
                IsValid = true;
            return IsValid;
        }
    }
}
