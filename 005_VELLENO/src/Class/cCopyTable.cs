/*
 * Copies rows between two database connections through the ADO.NET interfaces and runs one-off
 * update statements, using OLE DB adapters wherever a DataSet is filled. CopyTable streams every
 * source row into an INSERT built from the source query's schema. CopyTableModify loads both sides
 * into DataSets, skips rows whose second column already matches, inserts the rest under a new
 * first-column ID from MaxID, and records each destinationID,sourceID pair. Those pairs then go to
 * updateDestinationTbl, which renumbers the key field of a dependent table. Each method calls Open
 * on the connections it is given and closes them in finally, and both copy methods write their
 * summary into the shared s_Progressmsg field.
 */
using System;
using System.Data;
using System.Collections;
using System.Data.OleDb;

namespace VELLENO.Class
{
    public static class cCopyTable
    {
        /// <summary>
        /// Summary text of the latest copy. CopyTable and CopyTableModify replace it only when at
        /// least one row was inserted, and CopyTableModify then appends the dependent-table result;
        /// being static, one value is shared by all callers.
        /// </summary>
        public static string s_Progressmsg = "";

        /// <summary>
        /// Returns the number of rows inserted into destinationTableName. A row whose values or
        /// insert throw is counted in errorCount and skipped. A failure before the row loop, such
        /// as opening a connection or running sourceSQL, is written to the console and yields 0.
        /// The destination table needs a column of the same name for every column the source query
        /// returns.
        /// </summary>
        public static int CopyTable(System.Data.IDbConnection source, System.Data.IDbConnection destination, string sourceSQL, string destinationTableName)
        {
            //Source SQL Command
            System.Data.IDbCommand sourceCommand = source.CreateCommand();
            sourceCommand.CommandText = sourceSQL;

            //Row Count
            int returnValue = 0;
            string strprogress = "";
            try
            {
                //Open both connections
                source.Open();
                destination.Open();

                //Create the data readers using the commands
                System.Data.IDataReader sourceReader = sourceCommand.ExecuteReader();
                //Get the Source Schema
                DataTable sourceSchema = sourceReader.GetSchemaTable();

                //Create the destination insert
                System.Data.IDbCommand destinationCommand = destination.CreateCommand();

                //Sort out the insert columns and parameters
                string sqlColumns = string.Empty;

                foreach (DataRow columnRow in sourceSchema.Rows)
                {
                    // Placeholders accumulate comma-separated in schema order. With source columns
                    // Id and Name, sqlColumns ends as @Id, @Name; removing every @ later gives the
                    // column list, so the command becomes insert into T ( Id, Name ) values ( @Id,
                    // @Name ).
                    if (sqlColumns.Length > 0) sqlColumns += ", ";

                    sqlColumns += "@" + columnRow["ColumnName"].ToString();

                    System.Data.IDbDataParameter parameter = destinationCommand.CreateParameter();
                    parameter.ParameterName = "@" + columnRow["ColumnName"].ToString();
                    parameter.SourceColumn = columnRow["ColumnName"].ToString();
                   
                    
                    // Only DateTime columns get an explicit DbType, and the row loop relies on
                    // that DbType to decide which values get the date checks.
                    if (columnRow["DataType"] == typeof(DateTime))  // Convert to Natibe DbType
                    {
                        parameter.DbType = DbType.DateTime;
                    }

         

                    destinationCommand.Parameters.Add(parameter);
                }

               

                //Finalise the sql
                destinationCommand.CommandText = string.Format("insert into {0} ( {1} ) values ( {2} )"
                    , destinationTableName, sqlColumns.Replace("@", string.Empty), sqlColumns);


                int errorCount = 0;
                string strErrmsg = "";
                // Every source row reuses the same command and parameter objects; only their
                // values change from row to row.
                while (sourceReader.Read())
                {
                    strErrmsg = "";
                    try
                    {
                        foreach (System.Data.IDbDataParameter parameter in destinationCommand.Parameters)
                        {
                            object value = sourceReader[parameter.SourceColumn];
                            if (parameter.DbType == DbType.DateTime)  // Handle NULL datetime field
                            {
                                if ((value != System.DBNull.Value))
                                {
                                    // A non-null date before the year 1753, such as one in year 1,
                                    // is sent as NULL, and continue skips the rest of this
                                    // parameter's handling.
                                    if (((DateTime)value).Year < 1753)
                                    {
                                        parameter.Value = System.DBNull.Value;
                                        continue;
                                    }
                                }
                            }
                            parameter.Value = value;
                            strErrmsg = strErrmsg + " : " + value;
                            // A StatusDate that is not typed as a date is sent as text wrapped in #.
                            // An empty or NULL value becomes the current date and time.
                            if (parameter.SourceColumn.Equals("StatusDate"))
                            {

                                // DBNull.ToString() is empty, which is how a NULL StatusDate
                                // reaches this branch.
                                if (string.IsNullOrEmpty(value.ToString()))
                                    parameter.Value = parameter.DbType == DbType.DateTime ? (object)DateTime.Now : "#" + DateTime.Now + "#";
                                else if (parameter.DbType != DbType.DateTime)
                                    parameter.Value = "#" + value + "#";
                            }
                        }
                        destinationCommand.ExecuteNonQuery();
                        // returnValue counts only inserts that completed without throwing.
                        returnValue++;
                    }

                    catch (Exception e)
                    {
                        errorCount++;

                    }
                }
                // With 2 failed rows and 15 inserts into T the summary reads 002 errors | 00015
                // records copied | then the timestamp, then T load completed.
                strprogress = strprogress + errorCount.ToString("000") + " errors | " +returnValue.ToString("00000")
                                    + " records copied | " + DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss")+ " "
                                    + destinationTableName + " load completed.\n";
            }
            catch (Exception e)
            {
                Console.WriteLine(e.StackTrace.ToString());
            }
            finally
            {
                //Close the connections
                destination.Close();
                // Closing in finally means both connections come back closed on every exit,
                // including after an exception.
                source.Close();
            }
            // When nothing was inserted, the previous s_Progressmsg is kept rather than replaced
            // with a zero count.
            if (returnValue > 0)
            {
                s_Progressmsg = strprogress;
            }
            return returnValue;
        }

        /// <summary>
        /// Runs one non-query statement with a 300-second timeout and returns true. Any exception,
        /// from Open or from the statement, is swallowed and returns false. The finally block still
        /// closes the connection after either return.
        /// </summary>
        public static bool ExecuteSQL(System.Data.IDbConnection connection, string sqlStatement)
        {
            //Source SQL Command
            System.Data.IDbCommand Command = connection.CreateCommand();
            Command.CommandText = sqlStatement;
            Command.CommandTimeout = 300; //in seconds
            
            try
            {
                //Open connection
                connection.Open();

                Command.ExecuteNonQuery();
                return true;

            }
            catch (Exception e)
            {
                return false;
            }
            finally
            {
                //Close the connections
                connection.Close();
            }
        }

        /// <summary>
        /// Fills a DataSet with the results of query str under the table name tbl. The adapter
        /// builds its own connection from connection.ConnectionString, so that string must be an
        /// OLE DB one. Any error is swallowed, and the DataSet comes back empty or partly filled.
        /// </summary>
        public static DataSet getInfo(System.Data.IDbConnection connection, string str, string tbl)
        {
            DataSet ds = new DataSet();
            try
            {
                connection.Open();

                OleDbDataAdapter dta = new OleDbDataAdapter(str, connection.ConnectionString);
                dta.Fill(ds, tbl);

                connection.Close();
            }
            catch (Exception e)
            {
            }

            finally
            {
                //Close the connections
                connection.Close();
            }
            return ds;
        }


        /// <summary>
        /// Sets StatusDate to the current date, as a #-delimited literal from
        /// getSettings.getDate_en_us, on every StudentReg row where it is NULL. The adapter's Fill
        /// executes the UPDATE. Returns true whenever no exception was thrown, even if no row
        /// changed.
        /// </summary>
        public static bool updateStatusDate(System.Data.IDbConnection connection)
        {
            DataSet ds = new DataSet();
            bool flag = false;
            try
            {
                connection.Open();

                string StrSql = "UPDATE StudentReg SET StatusDate=#" + getSettings.getDate_en_us(DateTime.Now) + "# WHERE StatusDate IS NULL ";
                OleDbDataAdapter dta = new OleDbDataAdapter(StrSql, connection.ConnectionString);
                dta.Fill(ds, "TEMP");

                connection.Close();
                flag = true;


            }
            catch (Exception e)
            {
                flag = false;
            }
            finally
            {
                //Close the connections
                connection.Close();
            }
            return flag;
        }


        /// <summary>
        /// Left-pads numeric RegistrationNumber values to seven digits, so 42 becomes 0000042.
        /// Non-numeric values are left alone. It runs through an adapter and reports true or false
        /// the same way as updateStatusDate.
        /// </summary>
        public static bool update_RegNoFormat(System.Data.IDbConnection connection)
        {
            DataSet ds = new DataSet();
            bool flag = false;
            try
            {
                connection.Open();

                string StrSql = "UPDATE StudentReg SET RegistrationNumber=FORMAT(RegistrationNumber,'0000000') WHERE  ISNumeric(RegistrationNumber)";
                OleDbDataAdapter dta = new OleDbDataAdapter(StrSql, connection.ConnectionString);
                dta.Fill(ds, "TEMP");
                connection.Close();
                flag = true;


            }
            catch (Exception e)
            {
                flag = false;
            }
            finally
            {
                //Close the connections
                connection.Close();
            }
            return flag;
        }


        /// <summary>
        /// Copies the reader's current result set into a new DataSet holding one table whose column
        /// names and types come from the reader's schema. Rows are read to the end, so the reader
        /// is exhausted but not closed. A reader with no rows gives a table with columns only.
        /// Column names must be distinct, because DataColumnCollection rejects duplicates.
        /// </summary>
        public static DataSet ConvertDataReaderToDataSet(IDataReader reader)
        {
            DataSet dataSet = new DataSet();
            DataTable schemaTable = reader.GetSchemaTable();
            DataTable dataTable = new DataTable();
            for (int i = 0; i <= schemaTable.Rows.Count - 1; i++)
            {
                DataRow dataRow = schemaTable.Rows[i];
                string columnName = dataRow["ColumnName"].ToString();
                DataColumn column = new DataColumn(columnName, (Type)dataRow["DataType"]);
                dataTable.Columns.Add(column);
            }

            dataSet.Tables.Add(dataTable);

            //' Read rows from DataReader and populate the DataTable
            while (reader.Read())
            {
                //' Create a new DataRow Instance
                DataRow dataRow = dataTable.NewRow();
                // Copying by ordinal lines up because the columns were added in schema order.
                for (int i = 0; i <= reader.FieldCount - 1; i++)
                {
                    //' Fill the DataRow
                    dataRow[i] = reader.GetValue(i);
                }
                //' Add the row to the DataTable
                dataTable.Rows.Add(dataRow);
            }
            return dataSet;
        }





        /// <summary>
        /// Merges source rows into destinationTableName, keeping one record per value of the second
        /// column, and returns how many rows were inserted. sourceSQL runs on both connections, so
        /// it must return the same columns on each side; column 0 serves as the ID and column 1 as
        /// the value matched between sides. A source with no rows returns 0 from inside the try, so
        /// in that case neither s_Progressmsg nor updateDestinationTbl is touched.
        /// </summary>
        public static int CopyTableModify(System.Data.IDbConnection source, System.Data.IDbConnection destination, string sourceSQL, string destinationTableName)
        {
            // alStudentRefNo collects destinationID,sourceID pairs for updateDestinationTbl.
            // alAlreadyAdded holds the column-1 values that already have a pair, so each value is
            // claimed at most once.
            ArrayList alStudentRefNo = new ArrayList();
            ArrayList alAlreadyAdded = new ArrayList();

            DataSet dsSource = new DataSet();
            DataSet dsdestination = new DataSet();

            //Source SQL Command
            System.Data.IDbCommand sourceCommand = source.CreateCommand();
            sourceCommand.CommandText = sourceSQL;
            //Destination SQL Command
            System.Data.IDbCommand destinationCommand = destination.CreateCommand();
            destinationCommand.CommandText = sourceSQL;

            //Row Count
            int returnValue = 0;
            int errCnt = 0;
            string strprogress = "";
            try
            {
                //Open both connections
                source.Open();
                destination.Open();

                //Fill source records in Dataset
                OleDbDataAdapter daSource = new OleDbDataAdapter(sourceSQL, source.ConnectionString);
                // The same query fills both DataSets, and only Tables[0] of each is used below.
                daSource.Fill(dsSource);
                //Fill destination records in Dataset
                OleDbDataAdapter daDestination = new OleDbDataAdapter(sourceSQL, destination.ConnectionString);
                daDestination.Fill(dsdestination);

                //Create the data readers using the commands
                System.Data.IDataReader sourceReader = sourceCommand.ExecuteReader();
                //Get the Source Schema
                DataTable sourceSchema = sourceReader.GetSchemaTable();

                //Create the destination reader
                System.Data.IDataReader destinationReader = destinationCommand.ExecuteReader();
                destinationReader.Close();


                // Insert command for new rows, built like CopyTable's from the source schema, so
                // the destination table needs the same column names.
                System.Data.IDbCommand dCommand = destination.CreateCommand();

                //Sort out the insert columns and parameters
                string sqlColumns = string.Empty;

                //Source record count
                int sourceRecCnt = dsSource.Tables[0].Rows.Count;

                //Destination record count
                int destRecCnt = dsdestination.Tables[0].Rows.Count;

                if (sourceRecCnt == 0) return returnValue;

                foreach (DataRow columnRow in sourceSchema.Rows)
                {
                    if (sqlColumns.Length > 0) sqlColumns += ", ";

                    sqlColumns += "@" + columnRow["ColumnName"].ToString();

                    System.Data.IDbDataParameter parameter = dCommand.CreateParameter();
                    parameter.ParameterName = "@" + columnRow["ColumnName"].ToString();
                    parameter.SourceColumn = columnRow["ColumnName"].ToString();

                    //Convert to Natibe DbType
                    if (columnRow["DataType"] == typeof(DateTime))
                    {
                        parameter.DbType = DbType.DateTime;
                    }



                    dCommand.Parameters.Add(parameter);
                }



                //Finalise the sql
                dCommand.CommandText = string.Format("insert into {0} ( {1} ) values ( {2} )"
                    , destinationTableName, sqlColumns.Replace("@", string.Empty), sqlColumns);


                for (int i = 0; i < sourceRecCnt; i++)
                {
                    // Rows at the same position are compared first. If the source value is empty
                    // but the destination's is not, or if both are equal, the row counts as
                    // already present and gets neither an insert nor a pair.
                    if (i < destRecCnt)
                    {
                        if (string.IsNullOrEmpty(dsSource.Tables[0].Rows[i][1].ToString()) & !string.IsNullOrEmpty(dsdestination.Tables[0].Rows[i][1].ToString()))
                        {
                            continue;
                        }
                        if (dsSource.Tables[0].Rows[i][1].ToString() == dsdestination.Tables[0].Rows[i][1].ToString()) continue;
                    }
                    bool recordFound = false;
                    // Otherwise every destination row is searched for the same column-1 value. A
                    // hit on an unclaimed value records destinationID,sourceID and skips the
                    // insert; for example, destination ID 41 and source ID 7 sharing a value give
                    // 41,7. A hit on a value already claimed keeps searching, and if nothing else
                    // matches, the row is inserted.
                    for (int j = 0; j < dsdestination.Tables[0].Rows.Count; j++)
                    {
                        string strHRM_StuRegistrationNo = dsSource.Tables[0].Rows[i][1].ToString();
                        if (strHRM_StuRegistrationNo == dsdestination.Tables[0].Rows[j][1].ToString())
                        {
                            if (!alAlreadyAdded.Contains(strHRM_StuRegistrationNo))
                            {
                                alStudentRefNo.Add(dsdestination.Tables[0].Rows[j][0].ToString() + "," + dsSource.Tables[0].Rows[i][0].ToString());
                                alAlreadyAdded.Add(strHRM_StuRegistrationNo);
                                recordFound = true;
                                break;
                            }
                        }
                    }

                    if (!recordFound)
                    {
                        try
                        {
                            int count = 0;
                            string strMapping = null;
                            foreach (IDbDataParameter parameter in dCommand.Parameters)
                            {
                                object value = dsSource.Tables[0].Rows[i][parameter.SourceColumn];
                                if (parameter.DbType == DbType.DateTime)  // Handle NULL datetime field
                                {
                                    if ((value != System.DBNull.Value))  // Handle NULL datetime field
                                    {
                                        if (((DateTime)value).Year < 1753)
                                        {
                                            parameter.Value = System.DBNull.Value;
                                            continue;
                                        }
                                    }
                                }

                                // The first parameter that gets this far receives MaxID of its
                                // column instead of the source value. If that column's maximum is
                                // 12, the row is inserted with 13 and the pair 13,sourceID is
                                // kept. count only advances here, so when the first column holds a
                                // date before 1753, the next parameter takes the new ID.
                                if (count == 0)
                                {
                                    clsID ID = new clsID();
                                    int newID = MaxID(destinationTableName, parameter.SourceColumn, destination);
                                    strMapping = newID + "," + dsSource.Tables[0].Rows[i][0].ToString();
                                    parameter.Value = newID;
                                }
                                else
                                    parameter.Value = value;

                                count++;
                            }

                            dCommand.ExecuteNonQuery();
                            // The pair is kept only after the insert succeeds; a failed insert
                            // adds to errCnt and leaves no pair.
                            if (strMapping != null) alStudentRefNo.Add(strMapping);
                            returnValue++;
                        }

                        catch (Exception e)
                        {
                            errCnt++;
                        }
                    }
                }
                strprogress = strprogress + errCnt.ToString("000") + " errors | " + returnValue.ToString("00000")
                + " records copied | " + DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss") + " "
                + destinationTableName + " load completed.\n";


            }
            catch (Exception e)
            {
                Console.WriteLine(e.StackTrace.ToString());
            }
            finally
            {
                //Close the connections
                destination.Close();
                source.Close();
            }
            if (returnValue > 0)
            {
                s_Progressmsg = strprogress;
            }
            // This runs even when nothing was inserted, because pairs from matched rows still need
            // applying. updateDestinationTbl reopens both connections itself and returns an empty
            // string when no update ran.
            s_Progressmsg = s_Progressmsg + updateDestinationTbl(alStudentRefNo, destinationTableName, destination, source);
            return returnValue;
        }


        /// <summary>
        /// Returns one more than the largest FieldName value in TableName, so a maximum of 41 gives
        /// 42. A NULL maximum, as from an empty table, gives 1. The destination connection must
        /// already be open. A maximum that Convert.ToInt32 cannot parse throws to the caller, where
        /// that row counts as an error.
        /// </summary>
        private static int MaxID(string TableName, string FieldName, System.Data.IDbConnection destination)
        {
            System.Data.IDbCommand destinationCommand = destination.CreateCommand();
            int MaxID = 0;
            string strSql = "select Max (" + FieldName + ") from [" + TableName + "]";

            destinationCommand.CommandText = strSql;
            System.Data.IDataReader readerInSession = destinationCommand.ExecuteReader();
            readerInSession.Read();
            if (readerInSession[0].ToString() != "")
            {
                MaxID = Convert.ToInt32(readerInSession[0].ToString());
                MaxID = MaxID + 1;
            }
            else
            {
                MaxID = 1;
            }
            readerInSession.Close();
            return MaxID;
        }


        /// <summary>
        /// Applies each newID,oldID pair in arrList to the key field of the table that depends on
        /// sDestinationTbl and returns a one-line summary, or an empty string if no update ran.
        /// Only FollowupStatus and ExpenseTypes are mapped; any other name leaves bossTable empty,
        /// the select fails, and the result is empty.
        /// </summary>
        private static string updateDestinationTbl(ArrayList arrList, string sDestinationTbl, System.Data.IDbConnection destination, System.Data.IDbConnection source)
        {

            DataSet dsSource = new DataSet();
            DataSet dsdestination = new DataSet();
            int errCnt = 0;
            int returnVal = 0;
            string progress = "";
            string errorNo = "";
            string selectSrc = "Select * FROM ";
            string keyfield = "";
            string bossTable = "";

            try
            {
                //Open both connections
                source.Open();
                destination.Open();

                if (sDestinationTbl == "FollowupStatus")
                {
                    bossTable = "FollowupDetails";
                    keyfield = "Status";
                }
                else if (sDestinationTbl == "ExpenseTypes")
                {
                    bossTable = "Expenses";
                    keyfield = "ExpenseTypeID";
                }
                errorNo = bossTable + "'s records not Updated.";
                //Fill source records in Dataset
                OleDbDataAdapter daSource = new OleDbDataAdapter(selectSrc + bossTable, source.ConnectionString);
                daSource.Fill(dsSource);
                //Fill destination records in Dataset
                OleDbDataAdapter daDestination = new OleDbDataAdapter(selectSrc + bossTable, destination.ConnectionString);
                daDestination.Fill(dsdestination);

                IDbCommand dCommand = null;

                for (int i = 0; i < arrList.Count; i++)
                {
                    // Updates go to the destination when its copy of bossTable has rows, and to
                    // the source otherwise; that row count is all the destination DataSet is used
                    // for.
                    if (dsdestination.Tables[0].Rows.Count > 0)
                        dCommand = destination.CreateCommand();
                    else
                        dCommand = source.CreateCommand();
                    string[] values = arrList[i].ToString().Split(',');
                    // IDs are written unquoted, so the key field must be numeric. The pair "41,7"
                    // first gives UPDATE Expenses SET ExpenseTypeID=-(41) WHERE ExpenseTypeID=7,
                    // and a last UPDATE turns -(41) into 41, so no row is renumbered twice.
                    dCommand.CommandText = "UPDATE " + bossTable + " SET " + keyfield + "=-(" + values[0] + ") WHERE " + keyfield + "=" + values[1];

                    dCommand.ExecuteNonQuery();
                    returnVal++;
                }

                // The final flip reuses the command from the last loop pass, which exists only
                // when arrList holds at least one pair.
                if (arrList.Count > 0)
                {
                    dCommand.CommandText = "UPDATE " + bossTable + " SET " + keyfield + "=-" + keyfield + " WHERE " + keyfield + "<0";
                    dCommand.ExecuteNonQuery();
                }

                errorNo = bossTable + "'s records Updated.";
            }
            catch (Exception e)
            {
                errCnt = 1;

            }
            finally
            {
                //Close the connections
                source.Close();
                destination.Close();
            }
            // An exception part-way through the pairs still yields a summary, with 001 errors and
            // the not Updated text, provided at least one update ran before it.
            if (returnVal > 0)
            {
                progress = errCnt.ToString("000") + " errors | "
                                   + errorNo + " | " + DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss") + " "
                                   + bossTable + " load completed.\n";
            }
            return progress;
        }

    }
}
