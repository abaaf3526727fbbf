/*
 * Stores and reads Department rows in a SQLite Departments table, with every query scoped by a
 * BelongContact value. The batch writes (AddDepartment, DepartmentFull, UpdateDepartments) take
 * the connection from ConnMng and run only when it comes back open. They wrap all rows in one
 * transaction and close the connection afterwards. Single-row reads, inserts and deletes hand the
 * connection, SQL text and parameters to SQLiteHelper instead. GetAllDepartmentsId walks the
 * ParentId links downward from one department and returns the ids it finds as a comma-separated
 * string.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using VELLENO.Model;
using System.Data.SQLite;

namespace VELLENO.DAL
{
    public static class DepartmentDAL
    {

        /// <summary>
        /// Insert
        /// </summary>
        public static void AddDepartment(List<Department> dept, long belongContact)
        {
            // Any failure, including a failed insert partway through, is passed on to the
            // caller.
            try
            {
                ConnMng.GetConnectionString();

                System.Data.SQLite.SQLiteConnection cn = ConnMng.GetConnection();
                // When the connection is null or not open, nothing is inserted and the method
                // returns normally, with no error.
                if (cn != null && cn.State == System.Data.ConnectionState.Open)
                {
                    SQLiteCommand cmd = cn.CreateCommand();
                    System.Data.Common.DbTransaction Transaction = cn.BeginTransaction();
                    // The values list is positional, so the table's columns must be in the order
                    // BelongContact, Id, Version, ParentId, DeptName, DeptAllName, Sort.
                    // Parameters bind by name, so the order of the AddWithValue calls below does
                    // not matter.
                    cmd.CommandText = "insert into Departments values(@BelongContact,@Id,@Version,@ParentId,@DeptName,@DeptAllName,@Sort)";
                    try
                    {
                    foreach (var item in dept)
                    {
                        // The same command is reused on every pass, so its parameters are cleared
                        // before each item's values are added.
                        cmd.Parameters.Clear();
                        cmd.Parameters.AddWithValue("@Id", item.Id);
                        cmd.Parameters.AddWithValue("@BelongContact", belongContact);
                        cmd.Parameters.AddWithValue("@Version", item.Version);
                        cmd.Parameters.AddWithValue("@ParentId", item.ParentId);
                        cmd.Parameters.AddWithValue("@DeptName", item.DeptName);
                        cmd.Parameters.AddWithValue("@DeptAllName", item.DeptAllName);
                        cmd.Parameters.AddWithValue("@Sort", item.Sort);
                        cmd.ExecuteNonQuery();
                    }
                    }
                    catch
                    {
                        // Rollback comes before the connection closes, and the rethrow hands the
                        // original exception to the outer catch, which passes it on.
                        Transaction.Rollback();
                        cn.Close();
                        throw;
                    }

                    // Rows become visible only at this commit; an exception before it rolls the
                    // transaction back and closes the connection.
                    Transaction.Commit();
                    cn.Close();
                }

            }
            catch
            {
                throw;
            }

        }


        /// <summary>
        /// Insert Department(Full)
        /// </summary>
        public static bool DepartmentFull(List<Department> lstDpt_C, long belongContact)
        {
            // The transaction begins only after the null and state check below, so a null or
            // closed connection reaches the false branch.
            ConnMng.GetConnectionString();
            // Stays false only when the connection is null or not open; a failed insert throws
            // instead of returning false.
            bool result = false;
            SQLiteConnection cn = ConnMng.GetConnection();

            if (cn != null && cn.State == System.Data.ConnectionState.Open)
            {
                System.Data.Common.DbTransaction Transaction = cn.BeginTransaction();
                try
                {
                    foreach (var item in lstDpt_C)
                    {
                        // A new command and parameter set is built for each item, always on the
                        // same connection, so each insert runs inside the transaction begun above.
                        SQLiteParameter[] parameters = new SQLiteParameter[]
					        { 
						        new SQLiteParameter("@BelongContact", belongContact), 
						        new SQLiteParameter("@Id", item.Id),	
						        new SQLiteParameter("@Version", item.Version),
						        new SQLiteParameter("@ParentId", item.ParentId),
						        new SQLiteParameter("@DeptName", item.DeptName),
						        new SQLiteParameter("@DeptAllName", item.DeptAllName),	
						        new SQLiteParameter("@Sort", item.Sort),						      
					        };
                        // Uses the same positional column order as AddDepartment.
                        string cmdText = "insert into Departments values(@BelongContact,@Id,@Version,@ParentId,@DeptName,@DeptAllName,@Sort)";
                        SQLiteCommand cmd = (SQLiteCommand)cn.CreateCommand();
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

                    Transaction.Commit();
                    cn.Close();
                    result = true;
                    return result;
                }
                catch
                {
                    // Rollback and close run before the rethrow, so no row from the batch stays in
                    // the table.
                    Transaction.Rollback();
                    cn.Close();
                    throw;
                }
            }
            else
            {
                return false;
            }
        }
      
        /// <summary>
        /// Get All Departments
        /// </summary>
        public static List<Department> GetAllDepartments(long belongContact)
        {
            // Starts as an empty list so callers get an empty list, not null, when the helper
            // returns no table.
            List<Department> lstDepartment = new List<Department>();
            SQLiteParameter[] parameters = new SQLiteParameter[]
					        { 
						        new SQLiteParameter("@BelongContact", belongContact), 					        
					        };
            // Rows come back in ascending Sort order.
            string cmdText = "select * from Departments where BelongContact=@BelongContact order by sort ";
            SQLiteConnection cn = ConnMng.GetConnection();
            DataTable objDataTable = SQLiteHelper.ExecuteDataTable(cn, cmdText, parameters);
            if (objDataTable != null)
            {
                lstDepartment = objDataTable.ToList<Department>();
            }
            return lstDepartment;
        }

        public static string GetAllDepartmentsId(long belongContact,string Id)
        {
            // Stays empty when the query finds no rows.
            string deptId = "";
            SQLiteParameter[] parameters = new SQLiteParameter[]
					        { 
						        new SQLiteParameter("@BelongContact", belongContact),
                                new SQLiteParameter("@Id", Id),
					        };
            // The recursive CTE seeds down with @Id, then keeps adding departments whose ParentID
            // is already in down; only the added rows are checked against BelongContact. UNION
            // drops duplicate ids, so the walk ends even if ParentID links form a loop. For a
            // chain 5 -> 8 -> 9 with @Id 5, down holds 5, 8 and 9.
            string cmdText = @"WITH RECURSIVE  down(id) AS     
(   
    SELECT id 
    FROM departments     
    WHERE id= @Id    
    UNION     
    SELECT a.id                                                                         
    FROM departments a,down b  
    WHERE b.id = a.ParentID and belongcontact=@BelongContact  
) SELECT * from down  ";
            SQLiteConnection cn = ConnMng.GetConnection();
            DataTable objDataTable = SQLiteHelper.ExecuteDataTable(cn, cmdText, parameters);
            if (objDataTable != null && objDataTable.Rows.Count > 0)
            {
                foreach (DataRow row in objDataTable.Rows)
                {
                    // Each id gets a trailing comma, so rows 5, 8, 9 build "5,8,9,".
                    deptId = deptId + row["id"].ToString() + ",";
                }

                // Drops the last comma to give "5,8,9". This runs only when at least one row was
                // read, so the string is never empty here.
                deptId = deptId.Substring(0, deptId.Length - 1);
            }
            return deptId;
        }


        /// <summary>
        /// Delete Departments
        /// </summary>
        public static bool DeleteDepartments(long[] DeletedDeptId, long belongContact)
        {
            StringBuilder sb = new StringBuilder();
            // An empty array returns false before any SQL is built.
            if (DeletedDeptId.Length > 0)
            {
                foreach (var item in DeletedDeptId)
                {
                    sb.Append(item.ToString() + ",");
                }
                // Removes the trailing comma, so ids 3 and 7 become "3,7".
                sb.Remove(sb.Length - 1, 1);
            }
            else
            {
                return false;
            }
            // With ids 3 and 7 and contact 1, the statement ends in "Id in (3,7) and
            // BelongContact=1".
            string cmdText = "delete from Departments where Id in (" + sb.ToString() + ") and BelongContact=" + belongContact;
            SQLiteParameter[] parameters = new SQLiteParameter[]
					        { 
						        new SQLiteParameter("@DeletedDeptId", sb.ToString()), 
                                new SQLiteParameter("@BelongContact", belongContact), 	
					        };
            SQLiteConnection cn = ConnMng.GetConnection();
            // True when at least one row was deleted; ids that match nothing give false.
            int rows = SQLiteHelper.ExecuteNonQuery(cn, cmdText, null);
            return rows > 0;
        }

        /// <summary>
        /// Delete Departments
        /// </summary>
        public static bool DeleteDepartments(long belongContact)
        {
            string cmdText = "delete from Departments where BelongContact=@BelongContact";
            SQLiteParameter[] parameters = new SQLiteParameter[]
					        { 
						        new SQLiteParameter("@BelongContact", belongContact), 					        
					        };
            SQLiteConnection cn = ConnMng.GetConnection();
            int rows = SQLiteHelper.ExecuteNonQuery(cn, cmdText, parameters);
            // True only when the contact had at least one department row to delete.
            return rows > 0;
        }

        /// <summary>
        /// If current department is new, insert
        /// </summary>
        public static bool InsertWFP(Department dept, long belongContact)
        {
            // Sort is left out of the column list, so the new row gets the table's default for
            // that column.
            string cmdText = "insert into Departments (Id,BelongContact,ParentId,DeptName,DeptAllName,Version) values(@Id,@BelongContact,@ParentId,@DeptName,@DeptAllName,@Version)";
            SQLiteParameter[] parameters = new SQLiteParameter[]
					        {   
                                new SQLiteParameter("@BelongContact", belongContact), 
						        new SQLiteParameter("@Id", dept.Id), 
                                new SQLiteParameter("@ParentId", dept.ParentId), 
						        new SQLiteParameter("@DeptName", dept.DeptName), 
                                new SQLiteParameter("@DeptAllName", dept.DeptAllName), 
						        new SQLiteParameter("@Version", dept.Version), 					        
					        };
            SQLiteConnection cn = ConnMng.GetConnection();
            int rows = SQLiteHelper.ExecuteNonQuery(cn, cmdText, parameters);
            return rows > 0;
        }

        /// <summary>
        /// If Not Exist
        /// </summary>
        public static bool IsAddorUpdate(int Id,long belongContact)
        {
            // count(1) always yields exactly one row, which is why Rows[0][0] is read without a
            // row check. A value above zero means the Id already exists for this contact.
            string cmdText = "select count(1) from Departments where Id = @Id and BelongContact=@BelongContact";
            SQLiteParameter[] parameters = new SQLiteParameter[]
					        { 
						        new SQLiteParameter("@Id", Id),
                                new SQLiteParameter("@BelongContact", belongContact)
					        };
            SQLiteConnection cn = ConnMng.GetConnection();
            DataTable objDataTable = SQLiteHelper.ExecuteDataTable(cn, cmdText, parameters);
            int count = Convert.ToInt32(objDataTable.Rows[0][0]);
            return count > 0;
        }

        /// <summary>
        /// Whether the department exists
        /// </summary>
        public static bool IsHaveWFP(int Id, long belongContact)
        {
            // Defaults to true and turns false only when the select returns no rows.
            bool result = true;
            string cmdText = "select * from Departments where Id = @Id and BelongContact=@BelongContact";
            SQLiteParameter[] parameters = new SQLiteParameter[]
					        { 
						        new SQLiteParameter("@Id", Id),
                                new SQLiteParameter("@BelongContact", belongContact)
					        };
            SQLiteConnection cn = ConnMng.GetConnection();
            DataTable objDataTable = SQLiteHelper.ExecuteDataTable(cn, cmdText, parameters);
            if (objDataTable.Rows.Count <= 0)
            {
                result = false;
            }

            return result;
        }

        /// <summary>
        /// update Department
        /// </summary>
        public static void UpdateDepartments(List<Department> dept, long belongContact)
        {
            // As in AddDepartment, errors are passed on to the caller and the commit is skipped,
            // so a failing batch writes nothing.
            try
            {
                ConnMng.GetConnectionString();

                System.Data.SQLite.SQLiteConnection cn = ConnMng.GetConnection();
                // When the connection is null or not open, nothing is updated and no error is
                // raised.
                if (cn != null && cn.State == System.Data.ConnectionState.Open)
                {
                    SQLiteCommand cmd = cn.CreateCommand();
                    System.Data.Common.DbTransaction Transaction = cn.BeginTransaction();
                    // Rows are matched on both Id and BelongContact, so an item with no matching
                    // row updates nothing and raises no error.
                    cmd.CommandText = "Update Departments " +
                                          "set Version = @Version,ParentId = @ParentId,DeptName = @DeptName,DeptAllName = @DeptAllName,Sort = @Sort where Id = @Id and BelongContact=@BelongContact";
                    foreach (var item in dept)
                    {
                        cmd.Parameters.Clear();
                        cmd.Parameters.AddWithValue("@Id", item.Id);
                        cmd.Parameters.AddWithValue("@BelongContact", belongContact);
                        cmd.Parameters.AddWithValue("@Version", item.Version);
                        cmd.Parameters.AddWithValue("@ParentId", item.ParentId);
                        cmd.Parameters.AddWithValue("@DeptName", item.DeptName);
                        cmd.Parameters.AddWithValue("@DeptAllName", item.DeptAllName);
                        cmd.Parameters.AddWithValue("@Sort", item.Sort);
                        cmd.ExecuteNonQuery();
                    }
                    Transaction.Commit();
                    cn.Close();
                }

            }
            catch
            {
                throw;
            }
        }

    }
}
