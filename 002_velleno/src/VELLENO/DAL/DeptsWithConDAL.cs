/*
 * Reads and writes the DepartWithContact table, which links contact ids to department ids with a
 * position and sort value, each row tagged with a BelongContact. Reads and deletes go through
 * SQLiteHelper with a connection from ConnMng. AddDeptContactFull drives the connection itself and
 * inserts a whole list inside one transaction. DeleteDepartmentConsByIds turns a comma-separated
 * id string into one bound parameter per id.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Data.SQLite;
using VELLENO.Model;

namespace VELLENO.DAL
{
    public static class DeptsWithConDAL
    {
        /// <summary>
        /// Get All Department DepartmentContact Relationship
        /// </summary>
        public static List<DepartWithContactModel> GetAllDepartCons(long belongContact)
        {
            // Gives an empty list rather than null when no table comes back; the query has no
            // ORDER BY, so the row order is not fixed.
            List<DepartWithContactModel> lstDpWithContModel = new List<DepartWithContactModel>();
            SQLiteParameter[] parameters = new SQLiteParameter[]
					        { 
						        new SQLiteParameter("@BelongContact", belongContact), 					        
					        };
            string cmdText = "select * from DepartWithContact where BelongContact=@BelongContact";
            SQLiteConnection cn = ConnMng.GetConnection();
            DataTable objDataTable = SQLiteHelper.ExecuteDataTable(cn, cmdText, parameters);
            if (objDataTable != null)
            {
                lstDpWithContModel = objDataTable.ToList<DepartWithContactModel>();
            }
            return lstDpWithContModel;
        }

        public static bool AddDeptContactFull(List<DepartWithContactModel> lstContracts_C)
        {
            ConnMng.GetConnectionString();
            // Stays false for a null or closed connection and for any failed insert; only a full
            // commit sets it to true.
            bool result = false;
            SQLiteConnection cn = ConnMng.GetConnection();
            if (cn == null || cn.State != System.Data.ConnectionState.Open)
            {
                return result;
            }
            System.Data.Common.DbTransaction Transaction = cn.BeginTransaction();
            try
            {
                foreach (var item in lstContracts_C)
                {
                    // Each item gets its own command, disposed after its insert, with fresh
                    // parameter objects. BelongContact comes from the item itself, not from an
                    // argument.
                    using (SQLiteCommand cmd = (SQLiteCommand)cn.CreateCommand())
                    {
                    SQLiteParameter[] parameters = new SQLiteParameter[]
					        { 
						        new SQLiteParameter("@BelongContact", item.BelongContact), 
						        new SQLiteParameter("@deptId", item.deptId),						
						        new SQLiteParameter("@contactId", item.contactId),
						        new SQLiteParameter("@position", item.position),
						        new SQLiteParameter("@sort", item.sort)				      
					        };
                    string cmdText = "insert into DepartWithContact (BelongContact,deptId,contactId,position,sort) values (@BelongContact,@deptId,@contactId,@position,@sort)";
                    cmd.CommandText = cmdText;
                    if (cn.State == System.Data.ConnectionState.Closed)
                    {
                        cn.Open();
                    }
                    if (parameters != null)
                    {
                        foreach (SQLiteParameter parameter in parameters)
                        {
                            cmd.Parameters.Add(parameter);
                        }
                    }
                    cmd.ExecuteNonQuery();
                    }
                }

                Transaction.Commit();
                cn.Close();
                result = true;
                return result;
            }
            catch
            {
                // Errors are not rethrown: the batch is rolled back and the caller sees only
                // false.
                Transaction.Rollback();
                return result;
            }
            finally
            {
                // Runs on every path out of the try, after either the commit or the rollback.
                Transaction.Dispose();
            }
        }

        /// <summary>
        /// Delete Department and Contacts relationship
        /// </summary>
        public static bool DeleteDepartmentCons(long belongContact)
        {
            string cmdText = "delete from DepartWithContact where BelongContact=@BelongContact";
            SQLiteParameter[] parameters = new SQLiteParameter[]
					        { 
						        new SQLiteParameter("@BelongContact", belongContact), 					        
					        };
            SQLiteConnection cn = ConnMng.GetConnection();
            int rows = SQLiteHelper.ExecuteNonQuery(cn, cmdText, parameters);
            // True only when at least one link row was removed.
            return rows > 0;
        }

        /// <summary>
        /// Delete Department and Contacts relationship by ContactsIds
        /// </summary>
        public static bool DeleteDepartmentConsByIds(long belongContact,string ConIds)
        {
            List<SQLiteParameter> parameters = new List<SQLiteParameter>
					        { 
						        new SQLiteParameter("@BelongContact", belongContact), 					        
					        };
            List<string> idNames = new List<string>();
            if (!string.IsNullOrEmpty(ConIds))
            {
                foreach (string part in ConIds.Split(','))
                {
                    string value = part.Trim();
                    if (value.Length == 0)
                    {
                        continue;
                    }
                    // Each non-empty trimmed piece gets its own placeholder, numbered by how many
                    // came before it. For example, "12, 7,,abc" binds @ConId0=12 and @ConId1=7 as
                    // long values, and @ConId2="abc" as text.
                    string name = "@ConId" + idNames.Count;
                    idNames.Add(name);
                    long numericId;
                    if (long.TryParse(value, out numericId))
                    {
                        parameters.Add(new SQLiteParameter(name, numericId));
                    }
                    else
                    {
                        parameters.Add(new SQLiteParameter(name, value));
                    }
                }
            }
            // Only placeholder names enter the SQL text, giving "contactId in
            // (@ConId0,@ConId1,@ConId2)". With no ids the list is empty, no row matches, and the
            // method returns false.
            string cmdText = "delete from DepartWithContact where BelongContact=@BelongContact and contactId in (" + string.Join(",", idNames) + ")";
            SQLiteConnection cn = ConnMng.GetConnection();
            int rows = SQLiteHelper.ExecuteNonQuery(cn, cmdText, parameters.ToArray());
            return rows > 0;
        }
    }
}
