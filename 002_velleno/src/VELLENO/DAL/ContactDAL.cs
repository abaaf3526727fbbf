/*
 * Reads and writes contact rows in a local SQLite database, and every statement binds one account
 * id (BelongContact). The writers keep two flags in step. AddContact, AddContactFull and
 * UpdateContact set IsUpdate and PhotoIsDown to "1", UpdateContact1 sets IsUpdate to "0" when it
 * fills the extended fields, and UpdatePhoto sets PhotoIsDown to "0" when it stores photo bytes;
 * several readers filter on these flags. Comma-separated id strings pass through ToIdList before
 * being spliced into IN lists, while other values are bound as parameters. SQLiteHelper returns
 * query results as DataTables, and ToList turns them into Contract lists.
 */
using System;
using System.Data;
using System.Data.SQLite;
using VELLENO.Model;
using System.Security.Cryptography;
using System.Text;
using System.Collections.Generic;
using IPIProtocol;
using System.Linq;

namespace VELLENO.DAL
{
    public static class ContactDAL
    {
        /// <summary>
        /// Inserts a batch of contacts for one account inside a single transaction on the
        /// connection from ConnMng. If that connection is null or not open, it returns without
        /// writing. Any exception rolls the batch back and is swallowed, so the caller cannot tell
        /// a failed insert from a successful one; AddContactFull rethrows instead.
        /// </summary>
        public static void AddContact(List<Contract> contact, long belongContact)
        {
            // Declared outside the try so the catch can reach it; it is still null when the
            // failure happened before BeginTransaction, and then there is nothing to roll back.
            System.Data.Common.DbTransaction myTrans = null;
            try
            {                
                string str = ConnMng.GetConnectionString();
                SQLiteConnection conn= ConnMng.GetConnection();
                // This return happens before any transaction is started, so no rollback is needed
                // on this path.
                if (conn == null || conn.State != ConnectionState.Open) { return; }
                    SQLiteCommand cmd = conn.CreateCommand();
                    myTrans = conn.BeginTransaction();
                    // Photo is given a null value, and IsUpdate and PhotoIsDown are written as
                    // "1". A new contact is therefore picked up by the IsUpdate = 1 filter of
                    // GetContractsByDepId1. It also matches the PhotoIsDown = 1 filters of the
                    // photo queries until UpdatePhoto sets that flag to "0".
                    cmd.CommandText = "insert into Contacts \r\n(BelongContact,ContactId,DataVersion,DeptId,IsExistsPhoto,Photo,Name,Phone,Email,Position,FirstNamePy,FirstNameNum,FullNamePy,FullNameNum,Sort,IsUpdate,PhotoIsDown,viewLev,openLev,KHstatus) \r\nvalues (@BelongContact,@ContactId,@DataVersion,@DeptId,@IsExistsPhoto,@Photo,@Name,@Phone,@Email,@Position,@FirstNamePy,@FirstNameNum,@FullNamePy,@FullNameNum,@Sort,@IsUpdate,@PhotoIsDown,@viewLev,@openLev,@status)";

                    foreach (Contract item in contact)
                    {
                        cmd.Parameters.AddWithValue("@BelongContact", belongContact);
                        cmd.Parameters.AddWithValue("@ContactId", item.ContactId);
                        cmd.Parameters.AddWithValue("@DataVersion", item.DataVersion);
                        cmd.Parameters.AddWithValue("@DeptId", item.DeptId);
                        cmd.Parameters.AddWithValue("@IsExistsPhoto", item.IsExistsPhoto);
                        cmd.Parameters.AddWithValue("@Name", item.Name);
                        cmd.Parameters.AddWithValue("@Phone", item.Phone);
                        cmd.Parameters.AddWithValue("@Email", item.Email);
                        cmd.Parameters.AddWithValue("@Photo", null);
                        cmd.Parameters.AddWithValue("@Position", item.Position);
                        cmd.Parameters.AddWithValue("@FirstNamePy", item.FirstNamePy);
                        cmd.Parameters.AddWithValue("@FirstNameNum", item.FirstNameNum);
                        cmd.Parameters.AddWithValue("@FullNamePy", item.FullNamePy);
                        cmd.Parameters.AddWithValue("@FullNameNum", item.FullNameNum);
                        cmd.Parameters.AddWithValue("@Sort", item.Sort);
                        cmd.Parameters.AddWithValue("@IsUpdate", "1");
                        cmd.Parameters.AddWithValue("@PhotoIsDown", "1");
                        cmd.Parameters.AddWithValue("@viewLev", item.viewLev);
                        cmd.Parameters.AddWithValue("@openLev", item.openLev);
                        cmd.Parameters.AddWithValue("@status", item.KHstatus);
                        cmd.ExecuteNonQuery();
                    }
                    // The commit is reached only after every row was inserted; the connection is
                    // closed afterwards.
                    myTrans.Commit();
                    conn.Close();
            }
            catch 
            {
                // Rollback and Dispose have their own try, so an error while rolling back cannot
                // escape from the outer catch.
                try { if (myTrans != null) { myTrans.Rollback(); myTrans.Dispose(); } } catch { }

            }
        }

        /// <summary>
        /// Performs the same insert as AddContact, but builds a fresh command and parameter array
        /// for each contact. Returns false without writing when the connection is null or not open,
        /// and true after the commit. On any exception the transaction is rolled back and the
        /// exception is rethrown, so a failed insert never yields false. An empty list commits
        /// nothing and returns true.
        /// </summary>
        public static bool AddContactFull(long belongContact, List<Contract> lstContracts_C)
        {
            string str = ConnMng.GetConnectionString();
            bool ismsg = false;
                SQLiteConnection connection = ConnMng.GetConnection();
                    if (connection == null || connection.State != ConnectionState.Open) { return ismsg; }
                    SQLiteTransaction transaction = connection.BeginTransaction();
                    try
                    {
                        foreach (var item in lstContracts_C)
                        {
                            SQLiteCommand cmd = connection.CreateCommand();
                            SQLiteParameter[] parameters = {
                            new SQLiteParameter("@BelongContact",belongContact),
                            new SQLiteParameter("@ContactId",item.ContactId),
                            new SQLiteParameter("@DataVersion",item.DataVersion),
                            new SQLiteParameter("@DeptId",item.DeptId),
                            new SQLiteParameter("@IsExistsPhoto",item.IsExistsPhoto),
                            new SQLiteParameter("@Name",item.Name),
                            new SQLiteParameter("@Phone",item.Phone),
                            new SQLiteParameter("@Email",item.Email),
                            new SQLiteParameter("@Position",item.Position),
                            new SQLiteParameter("@FirstNamePy",item.FirstNamePy),
                            new SQLiteParameter("@FirstNameNum",item.FirstNameNum),
                            new SQLiteParameter("@FullNamePy",item.FullNamePy),
                            new SQLiteParameter("@FullNameNum",item.FullNameNum),
                            new SQLiteParameter("@Sort",item.Sort),
                            new SQLiteParameter("@IsUpdate","1"),
                            new SQLiteParameter("@PhotoIsDown","1"),
                            new SQLiteParameter("@viewLev",item.viewLev),
                            new SQLiteParameter("@openLev",item.openLev),
                            new SQLiteParameter("@status",item.KHstatus)
                            };
                            // Photo is a literal null in the values list, so it needs no
                            // parameter; the 19 parameters above cover the other 19 columns.
                            string sql = @"insert into Contacts (BelongContact,ContactId,DataVersion,DeptId,IsExistsPhoto,Photo,Name,Phone,Email,Position,
                 FirstNamePy,FirstNameNum,FullNamePy,FullNameNum,Sort,IsUpdate,PhotoIsDown,viewLev,openLev,KHstatus)
                 values(@BelongContact,@ContactId,@DataVersion,@DeptId,@IsExistsPhoto,null,@Name,@Phone,@Email,@Position,@FirstNamePy,@FirstNameNum,@FullNamePy,@FullNameNum,@Sort,@IsUpdate,@PhotoIsDown,
                    @viewLev,@openLev,@status)";
                            cmd.CommandText = sql;
                            
                            // Before the insert runs, the connection is reopened here if its state
                            // is Closed.
                            if (connection.State == ConnectionState.Closed) { connection.Open(); }
                            if (parameters != null)
                            {
                                foreach (SQLiteParameter parameter in parameters)
                                {
                                    cmd.Parameters.Add(parameter);
                                }
                            }
                            cmd.ExecuteNonQuery();
                        }
                        transaction.Commit();
                        connection.Close();
                        ismsg = true;
                    }
                    catch
                    {
                        transaction.Rollback();
                        throw;
                    }
                    return ismsg;
        }


        /// <summary>
        /// 根据会话ID查询会话成员ID
        /// </summary>
        /// <returns></returns>
        public static string GetContractIdByConversationId(string ConversationId, long BelongContact, string msgid)
        {
            string strContractId = "";
            SQLiteParameter[] parameters = {  
                new SQLiteParameter("@BelongContact",BelongContact),
                new SQLiteParameter("@conversationId",ConversationId),
                new SQLiteParameter("@msgID",msgid)
                                           };
            // Only Msg_ReadStatus rows for this account, conversation and message with isreaded=1
            // are selected, and their sendid values make up the result.
            string sql = @"select sendid from Msg_ReadStatus where BelongContact=@BelongContact and conversationId = @conversationId and isreaded=1 and msgID=@msgID";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable ResTable = SQLiteHelper.ExecuteDataTable(myConnection, sql, parameters);
            if (ResTable != null && ResTable.Rows.Count > 0)
            {
                foreach (DataRow item in ResTable.Rows)
                {
                    // Builds "a,b," and the Substring below then drops the trailing comma; for
                    // example, sendid rows 3 and 7 give "3,7". With no rows the method returns "".
                    strContractId = strContractId + item[0] + ",";
                }
                strContractId = strContractId.Substring(0, strContractId.Length - 1);
            }
            return strContractId;
        }

        /// <summary>
        /// Normalises a comma-separated id list before it is spliced into an IN (...) clause. Each
        /// part is trimmed of spaces and single quotes and kept only if it parses as a long, then
        /// written back in plain decimal form. Example: " 12,'34',abc,007" gives "12,34,7". Null or
        /// empty input is returned unchanged. Only the text of parsed numbers and the joining
        /// commas reach the SQL.
        /// </summary>
        private static string ToIdList(string ids)
        {
            if (string.IsNullOrEmpty(ids)) { return ids; }
            List<string> safeIds = new List<string>();
            foreach (string part in ids.Split(','))
            {
                long id;
                if (long.TryParse(part.Trim().Trim('\''), out id)) { safeIds.Add(id.ToString()); }
            }
            return string.Join(",", safeIds);
        }

        /// <summary>
        /// Returns the contacts linked through DepartWithContact to any department in DepId, a
        /// comma list run through ToIdList, for one account. Only Contacts rows with KHstatus = 10
        /// are kept. The link's sort and position come back as newsort and newposition, and rows
        /// are ordered by the link's sort. A contact linked to two of the listed departments
        /// therefore appears once for each.
        /// </summary>
        public static List<Contract> GetAllContractsByDepId1(string DepId, long contactid)
        {
            List<Contract> contracts = new List<Contract>();
            SQLiteParameter[] parameters = { 
                new SQLiteParameter("@DeptId",DepId),
                new SQLiteParameter("@contactid",contactid),
                                           };
            // Although this is written as a left join, the b.contactId <> 0 test is not true when
            // no Contacts row matched, because b.contactId is then null. Links without a matching
            // contact of KHstatus 10 are therefore dropped. The a.deptid > 0 test drops links
            // whose department id is zero or negative.
            string sql = @"select b.*,a.sort as newsort,a.position as newposition from 
(select * from DepartWithContact where deptid in (" + ToIdList(DepId) + @") and belongContact = @contactid) a left join (select * from Contacts where belongContact = @contactid and KHstatus = 10) b on a.[contactId] = b.[contactId] where b.contactId <> 0 and a.deptid > 0 order by a.sort";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable ResTable = SQLiteHelper.ExecuteDataTable(myConnection, sql, parameters);
            if (ResTable != null)
            {
                contracts = ResTable.ToList<Contract>();
            }
            return contracts;
        }

        /// <summary>
        /// Loads full Contacts rows for the ids in the comma list within one account; ToIdList
        /// removes the entries that are not numbers. No ORDER BY is given, so row order is not
        /// fixed.
        /// </summary>
        public static List<Contract> GetAllContractsByConId(string ids,long contactid)
        {
            List<Contract> contracts = new List<Contract>();
            SQLiteParameter[] parameters = { 
                new SQLiteParameter("@ContactId",ids),
                new SQLiteParameter("@contactid",contactid)
                                           };
            string sql = @"select * from Contacts where ContactId in (" + ToIdList(ids) + ") and belongContact = @contactid";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable ResTable = SQLiteHelper.ExecuteDataTable(myConnection, sql, parameters);
            if (ResTable != null)
            {
                contracts = ResTable.ToList<Contract>();
            }
            return contracts;
        }


        public static List<Contract> GetContractsByName(string Name,long contactid)
        {
            List<Contract> contracts = new List<Contract>();
            // The search term is bound as a parameter and wrapped in % by SQLite's ||
            // concatenation, so it matches anywhere inside Name, FirstNamePy or FullNamePy. For
            // example, "zh" matches a FullNamePy that contains "zh".
            SQLiteParameter[] parameters = { 
                new SQLiteParameter("@Name",Name),
                new SQLiteParameter("@contactid",contactid),
                                           };
            // The limit of 50 is applied inside the subquery, before the department joins. "group
            // by a.contactId, c.id" keeps one row per contact and department, and "c.Id > 0" drops
            // matches with no department link.
            string sql = @"select a.*,c.deptname,c.DeptAllName from 
(select * from Contacts where (Name like '%' || @Name || '%' or FirstNamePy like '%' || @Name || '%' or FullNamePy like '%' || @Name || '%') and belongContact = @contactid limit 50) a left join DepartWithContact b on a.[contactId] = b.contactId left join Departments c on b.deptId = c.Id where a.BelongContact=@contactid and c.Id > 0 group by a.contactId, c.id";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable ResTable = SQLiteHelper.ExecuteDataTable(myConnection, sql, parameters);
            if (ResTable != null)
            {
                contracts = ResTable.ToList<Contract>();
            }
            return contracts;
        }

        /// <summary>
        /// Returns the contacts whose own DeptId column equals DepId and whose IsUpdate is 1.
        /// AddContact, AddContactFull and UpdateContact write IsUpdate as "1", while UpdateContact1
        /// writes "0". A contact whose extended fields were last written by UpdateContact1 is left
        /// out until the next add or full update.
        /// </summary>
        public static List<Contract> GetContractsByDepId1(int DepId,long contactid)
        {
            List<Contract> contracts = new List<Contract>();
            SQLiteParameter[] parameters = { 
                new SQLiteParameter("@DeptId",DepId),
                new SQLiteParameter("@contactid",contactid),
                                           };
            string sql = @"select * from Contacts where DeptId=@DeptId and belongContact = @contactid and IsUpdate = 1";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable ResTable = SQLiteHelper.ExecuteDataTable(myConnection, sql, parameters);
            if (ResTable != null)
            {
                contracts = ResTable.ToList<Contract>();
            }
            return contracts;
        }
        /// <summary>
        /// Deletes one Contacts row for each entry, matched on ContactId, DeptId and account; an
        /// entry that matches no row changes nothing.
        /// </summary>
        public static void DeleteContactAll(List<DeleteContactInfo> ContactInfo,long belongContact)
        {
            string str = ConnMng.GetConnectionString();
                SQLiteConnection conn = ConnMng.GetConnection();
                if (conn == null || conn.State != ConnectionState.Open) { return; }
                // Each delete runs on its own with no surrounding transaction. If one throws, the
                // earlier deletions stay, the remaining entries are skipped, and the empty catch
                // swallows the exception.
                try
                {
                    foreach (DeleteContactInfo item in ContactInfo)
                    {
                        SQLiteParameter[] parameters = { new SQLiteParameter("@ContactId", item.ContactId), new SQLiteParameter("@BelongContact", belongContact), new SQLiteParameter("@DeptId", item.DeptId) };
                        string sql = @"delete from Contacts where ContactId=@ContactId and DeptId=@DeptId and BelongContact=@BelongContact";
                        SQLiteHelper.ExecuteNonQuery(conn, sql, parameters);
                    }
                }
                catch
                {

                }
        }
        /// <summary>
        /// Removes every contact of the account. Returns true only when at least one row was
        /// deleted, so an account with no contacts yields false, the same result as an unavailable
        /// connection.
        /// </summary>
        public static bool DeleteContact(long belongContact)
        {
            string str = ConnMng.GetConnectionString();
            bool ismsg = false;
                SQLiteConnection conn = ConnMng.GetConnection();
                if (conn == null || conn.State != ConnectionState.Open) { return false; }
                SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact) };
                String sql = @"delete from Contacts where BelongContact=@BelongContact";
                ismsg = SQLiteHelper.ExecuteNonQuery(conn, sql, parameters) > 0;
            return ismsg;
        }

        /// <summary>
        /// Rewrites the main fields of existing contacts in one transaction, keyed on ContactId and
        /// account. A contact with no row is skipped silently, because the update matches nothing.
        /// Exceptions roll the batch back and are passed on to the caller.
        /// </summary>
        public static void UpdateContact(List<Contract> contact, long belongContact)
        {
            System.Data.Common.DbTransaction myTrans = null;
            try
            {
                string str = ConnMng.GetConnectionString();
                    SQLiteConnection conn = ConnMng.GetConnection();
                    if (conn == null || conn.State != ConnectionState.Open) { return; }
                    SQLiteCommand cmd = conn.CreateCommand();
                    myTrans = conn.BeginTransaction();
                    // Overwrites all listed columns and resets IsUpdate and PhotoIsDown to "1" as
                    // AddContact does. The stored Photo bytes stay in place, but with PhotoIsDown
                    // back at 1 a contact with IsExistsPhoto = 1 is returned again by the
                    // PhotoIsDown = 1 photo queries.
                    cmd.CommandText = @"update Contacts set DataVersion=@DataVersion,DeptId=@DeptId,IsExistsPhoto=@IsExistsPhoto,Name=@Name,
                        Phone=@Phone,Email=@Email,Position=@Position,FirstNamePy=@FirstNamePy,FirstNameNum=@FirstNameNum,FullNamePy=@FullNamePy,
                        FullNameNum=@FullNameNum,Sort=@Sort,IsUpdate = @IsUpdate,PhotoIsDown = @PhotoIsDown,viewLev = @viewLev,openLev =@openLev,
                        KHstatus = @status where ContactId=@ContactId and BelongContact=@BelongContact";
                    foreach (Contract item in contact)
                    {
                        cmd.Parameters.AddWithValue("@BelongContact", belongContact);
                        cmd.Parameters.AddWithValue("@ContactId", item.ContactId);
                        cmd.Parameters.AddWithValue("@DataVersion", item.DataVersion);
                        cmd.Parameters.AddWithValue("@DeptId", item.DeptId);
                        cmd.Parameters.AddWithValue("@IsExistsPhoto", item.IsExistsPhoto);
                        cmd.Parameters.AddWithValue("@Name", item.Name);
                        cmd.Parameters.AddWithValue("@Phone", item.Phone);
                        cmd.Parameters.AddWithValue("@Email", item.Email);
                        cmd.Parameters.AddWithValue("@Position", item.Position);
                        cmd.Parameters.AddWithValue("@FirstNamePy", item.FirstNamePy);
                        cmd.Parameters.AddWithValue("@FirstNameNum", item.FirstNameNum);
                        cmd.Parameters.AddWithValue("@FullNamePy", item.FullNamePy);
                        cmd.Parameters.AddWithValue("@FullNameNum", item.FullNameNum);
                        cmd.Parameters.AddWithValue("@Sort", item.Sort);
                        cmd.Parameters.AddWithValue("@IsUpdate", "1");
                        cmd.Parameters.AddWithValue("@PhotoIsDown", "1");
                        cmd.Parameters.AddWithValue("@viewLev", item.viewLev);
                        cmd.Parameters.AddWithValue("@openLev", item.openLev);
                        cmd.Parameters.AddWithValue("@status", item.KHstatus);
                        cmd.ExecuteNonQuery();
                    }
                    myTrans.Commit();
                    conn.Close();
            }
            catch
            {
                // Errors during the rollback are swallowed, so the exception passed on is the one
                // that caused the failure.
                try { if (myTrans != null) { myTrans.Rollback(); myTrans.Dispose(); } } catch { }
                throw;

            }
        }

        /// <summary>
        /// Writes the extended fields of one contact from EntContactExtModel: mobile, shortNum,
        /// office and home phone and address, qq, feixin, msn, perwebsite, fax and attr1 to attr5.
        /// It also sets IsUpdate to "0", and the columns written by UpdateContact are left
        /// untouched. Returns false when the connection is not open or no row matches ContactId and
        /// account, and true otherwise.
        /// </summary>
        public static bool UpdateContact1(EntContactExtModel Ent, long belongContact)
        {
            string str = ConnMng.GetConnectionString();
                bool ismsg = false;
                SQLiteConnection conn = ConnMng.GetConnection();
                if (conn == null || conn.State != ConnectionState.Open) { return false; }
                SQLiteParameter[] parameters = { 
                                                        new SQLiteParameter("@BelongContact",belongContact),
                                                        new SQLiteParameter("@ContactId",Ent.contactId_i),
                                                        new SQLiteParameter("@updateFlag",Ent.updateFlag), 
                                                        new SQLiteParameter("@mobile",Ent.mobile),
                                                        new SQLiteParameter("@shortNum",Ent.shortNum), 
                                                        new SQLiteParameter("@officePhone",Ent.officePhone),
                                                        new SQLiteParameter("@homePhone",Ent.homePhone), 
                                                        new SQLiteParameter("@officeAddr",Ent.officeAddr),
                                                        new SQLiteParameter("@homeAddr",Ent.homeAddr), 
                                                        new SQLiteParameter("@qq",Ent.qq),
                                                        new SQLiteParameter("@feixin",Ent.feixin), 
                                                        new SQLiteParameter("@msn",Ent.msn),
                                                        new SQLiteParameter("@perwebsite",Ent.perwebsite), 
                                                        new SQLiteParameter("@fax",Ent.fax),
                                                        new SQLiteParameter("@attr1",Ent.attr1), 
                                                        new SQLiteParameter("@attr2",Ent.attr2),
                                                        new SQLiteParameter("@attr3",Ent.attr3), 
                                                        new SQLiteParameter("@attr4",Ent.attr4),
                                                        new SQLiteParameter("@attr5",Ent.attr5),
                                                        new SQLiteParameter("@IsUpdate","0"),
                                                        };
                string sql = @"update Contacts set updateFlag=@updateFlag,mobile=@mobile,
                shortNum=@shortNum,officePhone=@officePhone,homePhone=@homePhone,officeAddr=@officeAddr,homeAddr=@homeAddr,
                qq=@qq,feixin=@feixin,msn=@msn,perwebsite=@perwebsite,
                fax=@fax,attr1=@attr1,attr2=@attr2,attr3=@attr3,attr4=@attr4,attr5=@attr5,IsUpdate=@IsUpdate where ContactId=@ContactId and BelongContact=@BelongContact";
                ismsg = SQLiteHelper.ExecuteNonQuery(conn, sql, parameters) > 0;
                return ismsg;
        }

        /// <summary>
        /// Returns every contact row of the account with no filter and no ORDER BY; the list is
        /// empty when the helper returns null.
        /// </summary>
        public static List<Contract> GetAllContracts(long belongContact)
        {
            List<Contract> contracts = new List<Contract>();
            string str = ConnMng.GetConnectionString();
                SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact) };
                string sql = @"select * from Contacts where BelongContact=@BelongContact ";
                SQLiteConnection myConnection = ConnMng.GetConnection();
                DataTable ResTable = SQLiteHelper.ExecuteDataTable(myConnection, sql, parameters);
                if (ResTable != null)
                {
                    contracts = ResTable.ToList<Contract>();
                }
            return contracts;
        }

        /// <summary>
        /// Looks up the account's own row, whose ContactId equals BelongContact. The row is
        /// returned only while it has IsExistsPhoto = 1 and PhotoIsDown = 1, and the method returns
        /// null otherwise. Once UpdatePhoto has stored the bytes the flag becomes "0" and this
        /// method returns null.
        /// </summary>
        public static Contract GetAllContractsByMe1( long belongContact)
        {
            List<Contract> contracts = new List<Contract>();
            SQLiteParameter[] parameters = { 
                                               new SQLiteParameter("@BelongContact",belongContact),
                                               new SQLiteParameter("@ContactId",belongContact) 
                                           };
            string sql = @"select * from Contacts where BelongContact=@BelongContact and ContactId = @ContactId and IsExistsPhoto =1 and PhotoIsDown = 1";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable dt = SQLiteHelper.ExecuteDataTable(myConnection, sql, parameters);
            if (dt != null && dt.Rows.Count>0)
            {
                contracts = dt.ToList<Contract>();
                return contracts[0];
            }
            return null;
        }

        /// <summary>
        /// Returns the Name from the first matching row, or "" when the contact is not found. The
        /// string id is bound as a parameter rather than spliced into the SQL.
        /// </summary>
        public static string GetNameById(long belongContact,string s)
        {
            string str = "";
            SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact), new SQLiteParameter("@s", s) };
            string sql = @"select Name from Contacts where BelongContact=@BelongContact and ContactId =@s";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable dt = SQLiteHelper.ExecuteDataTable(myConnection, sql, parameters);
            if (dt != null && dt.Rows.Count > 0)
            {
                str=dt.Rows[0][0].ToString();
            }
            return str;
        }


        /// <summary>
        /// Returns the listed columns for the contacts in the id list, ordered by FullNamePy;
        /// ToIdList drops ids that do not parse as numbers.
        /// </summary>
        public static List<Contract> GetAllById(long belongContact,string s)
        {
            List<Contract> contracts = new List<Contract>();
            SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact) };
            string sql = @"select BelongContact,ContactId,DataVersion,DeptId,IsExistsPhoto,Photo,Name,Phone,
            Email,Position,FirstNamePy,FirstNameNum,FullNamePy,FullNameNum,Sort,PhotoIsDown
            from contacts where BelongContact=@BelongContact and contactid in (" + ToIdList(s) + ") order by FullNamePy";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable  ResTable=SQLiteHelper.ExecuteDataTable(myConnection, sql, parameters);
            if (ResTable != null)
            {
                contracts = ResTable.ToList<Contract>();
            }
            return contracts;
        }


        /// <summary>
        /// Joins the names of the listed contacts with commas in FullNamePy order. For example, ids
        /// "5,9" whose FullNamePy values are "b" and "a" give the name of 9, then a comma, then the
        /// name of 5. With no match the result is "".
        /// </summary>
        public static string GetNameBybelongContact(long belongContact, string s)
        {
            string str = "";
            SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact) };
            string sql = @"select Name from contacts where BelongContact=@BelongContact and contactid in (" + ToIdList(s) + ") order by FullNamePy";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable ResTable = SQLiteHelper.ExecuteDataTable(myConnection, sql, parameters);
            if (ResTable != null && ResTable.Rows.Count > 0)
            {
                foreach(DataRow item in ResTable.Rows)
                {
                    str = str + item[0].ToString() + ",";
                }
                // Drops the loop's trailing comma. This is reached only when at least one row
                // exists, so Length - 1 is never negative.
                str = str.Substring(0, str.Length - 1);
            }
            return str;
        }

        /// <summary>
        /// Returns the extended fields of the listed contacts as a raw DataTable. A null result
        /// from the helper is replaced by a new table with no rows and no columns, so callers can
        /// read Rows without a null check.
        /// </summary>
        public static DataTable GetAllEntById(long belongContact, string s)
        {
            DataTable dt = new DataTable();
            SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact)};
            string sql = @"select ContactId,updateFlag,mobile,shortNum,officePhone,homePhone,officeAddr,homeAddr,
            qq,feixin,msn,perwebsite,fax,attr1,attr2,attr3,attr4,attr5
            from contacts where BelongContact=@BelongContact and contactid in (" + ToIdList(s) + ")";
            SQLiteConnection myConnection = ConnMng.GetConnection();
            DataTable ResTable = SQLiteHelper.ExecuteDataTable(myConnection, sql, parameters);
            if (ResTable != null)
            {
                dt = ResTable;
            }
            return dt;
        }

        /// <summary>
        /// Stores the photo bytes for one contact and sets PhotoIsDown to "0". That removes the
        /// contact from the PhotoIsDown = 1 queries, GetAllContractsByMe1 and the string overload
        /// of GetContactById1, until AddContact or UpdateContact sets the flag back to "1". Returns
        /// true when a row matched.
        /// </summary>
        public static bool UpdatePhoto(int contactId, byte[] ph, long belongContact)
        {
            string str = ConnMng.GetConnectionString();
                SQLiteConnection conn = ConnMng.GetConnection();
                string sql = @"update Contacts set Photo=@Photo,PhotoIsDown=@PhotoIsDown where contactId=@ContactId and BelongContact=@BelongContact";
                SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact), new SQLiteParameter("@Photo", ph), new SQLiteParameter("@ContactId", contactId), new SQLiteParameter("@PhotoIsDown", "0") };
                return SQLiteHelper.ExecuteNonQuery(conn, sql, parameters) > 0;
        }

        /// <summary>
        /// Returns the contact together with deptname and DeptAllName from Departments, joined on
        /// DeptId within the same account. FirstOrDefault yields null when no row matches. When
        /// several rows match, the one with the smallest FirstNameNum is taken.
        /// </summary>
        public static Contract GetContactById(long contactId, long belongContact)
        {
            SQLiteConnection conn = ConnMng.GetConnection();
            string sql = @"select a.*,b.deptname,b.DeptAllName from Contacts  a left join Departments b on a.DeptId=b.id and a.BelongContact=b.BelongContact where a.BelongContact=@BelongContact and  a.contactId=@ContactId order by a.FirstNameNum";
            SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact), new SQLiteParameter("@ContactId", contactId) };
            DataTable dt = SQLiteHelper.ExecuteDataTable(conn, sql, parameters);
            Contract result=dt.ToList<Contract>().FirstOrDefault();
            return result;
        }

        /// <summary>
        /// Returns one row for each department the contact is linked to through DepartWithContact,
        /// carrying that department's names and the link's position as newposition. Because of c.Id
        /// &gt; 0, a contact with no department link gives an empty list.
        /// </summary>
        public static List<Contract> GetContactById1(long contactId, long belongContact)
        {
            SQLiteConnection conn = ConnMng.GetConnection();
            string sql = @"select a.*,c.deptname,c.DeptAllName,b.[position] as newposition from Contacts a 
left join DepartWithContact b on a.[contactId] = b.contactId
left join Departments c on b.deptId = c.Id
where a.BelongContact=@BelongContact and  a.contactId=@ContactId and c.Id > 0 group by c.Id";
            SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact), new SQLiteParameter("@ContactId", contactId) };
            DataTable dt = SQLiteHelper.ExecuteDataTable(conn, sql, parameters);
            return dt.ToList<Contract>();
        }

        /// <summary>
        /// Returns the name, id and photo flags of the listed contacts that have IsExistsPhoto = 1
        /// and still have PhotoIsDown = 1. These are the contacts whose bytes UpdatePhoto has not
        /// written since their last add or update.
        /// </summary>
        public static List<Contract> GetContactById1(string contactId, long belongContact)
        {
            SQLiteConnection conn = ConnMng.GetConnection();
            string sql = @"select Name,ContactId,IsExistsPhoto,PhotoIsDown from Contacts where BelongContact=@BelongContact and contactId in (" + ToIdList(contactId) + ") and IsExistsPhoto = 1 and PhotoIsDown = 1 ";
            SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact) };
            DataTable dt = SQLiteHelper.ExecuteDataTable(conn, sql, parameters);
            return dt.ToList<Contract>();
        }


        /// <summary>
        /// Matches the string overload of GetContactById1 except that it has no PhotoIsDown filter.
        /// It returns every listed contact with IsExistsPhoto = 1, whether or not its photo bytes
        /// have been stored.
        /// </summary>
        public static List<Contract> GetContactById2(string contactId, long belongContact)
        {
            SQLiteConnection conn = ConnMng.GetConnection();
            string sql = @"select Name,ContactId,IsExistsPhoto,PhotoIsDown from Contacts where BelongContact=@BelongContact and contactId in (" + ToIdList(contactId) + ") and IsExistsPhoto = 1  ";
            SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact) };
            DataTable dt = SQLiteHelper.ExecuteDataTable(conn, sql, parameters);
            return dt.ToList<Contract>();
        }


        /// <summary>
        /// Returns the stored PhotoIsDown value as text, or "1" when no row exists. A missing
        /// contact therefore reads the same as one whose photo bytes are still to be stored.
        /// </summary>
        public static string GetPhotoIsDownById(long contactId, long belongContact)
        {
            SQLiteConnection conn = ConnMng.GetConnection();
            string sql = @"select PhotoIsDown from Contacts where BelongContact=@BelongContact and  contactId=@ContactId ";
            SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact), new SQLiteParameter("@ContactId", contactId) };
            DataTable dt = SQLiteHelper.ExecuteDataTable(conn, sql, parameters);
            if (dt != null && dt.Rows.Count > 0)
            {
                return dt.Rows[0][0].ToString();  
            }
            return "1";
        }

        /// <summary>
        /// 判断是否存在联系人
        /// </summary>
        /// <param name="contactId"></param>
        /// <param name="belongContact"></param>
        /// <returns></returns>
        public static bool IsExistsContact(int contactId, long belongContact)
        {
            SQLiteParameter[] parameters = { new SQLiteParameter("@BelongContact", belongContact), new SQLiteParameter("@ContactId", contactId) };
            string sql = @"select count(1) from Contacts where ContactId=@ContactId and BelongContact=@BelongContact";
            // Uses the ExecuteScalar overload that takes the connection string rather than the
            // connection from GetConnection. count(1) gives 0 for a missing contact, so the method
            // returns false instead of failing on an empty result.
            int result = Convert.ToInt32(SQLiteHelper.ExecuteScalar(ConnMng.GetConnectionString(), sql, parameters));
            return result > 0;
        }
        /// <summary>
        /// 通过ID拼接名字
        /// </summary>
        /// <param name="ids"></param>
        /// <returns></returns>
        public static string GetDiscussionGroupNameByIds(string[] ids, long belongContact)
        {

            try
            {
                StringBuilder sb = new StringBuilder();
                foreach (var item in ids)
                {
                    // Each id is converted with Convert.ToInt32, so a non-numeric or out-of-range
                    // entry throws, and the catch then returns "" for the whole list. Ids with no
                    // contact are skipped. Example: ids {"5","9"} with names X and Y give "X,Y".
                    Contract member = ContactDAL.GetContactById(Convert.ToInt32(item), belongContact);
                    if (member != null) { sb.Append(member.Name + ","); }
                }
                // Drops the trailing comma. When no name was appended the builder is empty, so
                // Remove throws and the catch below returns "".
                sb.Remove(sb.Length - 1, 1);
                return sb.ToString();
            }
            catch
            {
                return "";
            }
        }


    }

    
}
