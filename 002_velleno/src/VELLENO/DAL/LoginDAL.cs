/*
 * Stores and reads per-account login and client state in a local SQLite database. The main tables
 * are the APPBaseInfo row keyed by BelongContact, the RememberUser rows that recall earlier
 * logins, and per-conversation flags in Msg_Chat and ChatRe. Every statement is parameterized and
 * runs through SQLiteHelper, either on the shared connection from ConnMng.GetConnection or on the
 * string from ConnMng.GetConnectionString. Guarded updates return false or do nothing when that
 * connection is null or not open, and the bool ones report true only when at least one row
 * matched. Single-value reads turn a missing row or NULL column into an empty string, and the list
 * reads return an empty list when a query throws.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SQLite;
using VELLENO.Model;
using VELLENO.DAL;
using System.Data;

namespace VELLENO.DAL
{
    /// <summary>
    /// Holds no fields and builds its SQL and parameters afresh on every call, so nothing carries
    /// over between calls apart from what is already in the database.
    /// </summary>
    public static class LoginDAL
    {

        #region 更新

        /// <summary>
        /// 人员数据库比对信息
        /// </summary>
        /// <param name="version"></param>
        /// <returns></returns>
        public static bool UpdateContactDataVersion(ulong version, int flag, long BelongContact)
        {
            string conn = ConnMng.GetConnectionString();
            bool result = false;
            // The guard below returns false without touching the database when the shared
            // connection is null or not open. ContactVersion and SyncFlag_Con are then written in
            // one statement, so a successful call never leaves one changed without the other. True
            // means at least one APPBaseInfo row had this BelongContact.
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return false;
            }
            SQLiteParameter[] p ={ 
                                  new SQLiteParameter("@ContactVersion",version),
                                  new SQLiteParameter("@SyncFlag_Con",flag),
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };
            string sql = "update APPBaseInfo set ContactVersion=@ContactVersion,SyncFlag_Con=@SyncFlag_Con where BelongContact=@BelongContact";
            result = SQLiteHelper.ExecuteNonQuery(myConnect, sql, p) > 0;
            return result;

        }

        /// <summary>
        /// Writes the same ContactVersion column as UpdateContactDataVersion, but pairs it with
        /// SyncFlag_DeptCon instead of SyncFlag_Con. The version arrives here as a signed Int64
        /// rather than a ulong.
        /// </summary>
        public static bool UpdateDeptContactDataVersion(Int64 version, int flag, long BelongContact)
        {
            string conn = ConnMng.GetConnectionString();
            bool result = false;
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return false;
            }
            SQLiteParameter[] p ={ 
                                  new SQLiteParameter("@ContactVersion",version),
                                  new SQLiteParameter("@SyncFlag_DeptCon",flag),
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };
            string sql = "update APPBaseInfo set ContactVersion=@ContactVersion,SyncFlag_DeptCon=@SyncFlag_DeptCon where BelongContact=@BelongContact";
            result = SQLiteHelper.ExecuteNonQuery(myConnect, sql, p) > 0;
            return result;
        }

        /// <summary>
        /// Overwrites the peeling text for one account, which searchPeeling reads back. False means
        /// the connection was unavailable or no APPBaseInfo row exists for BelongContact.
        /// </summary>
        public static bool UpdatePeeling(string peeling, long BelongContact)
        {
            string conn = ConnMng.GetConnectionString();
            bool result = false;
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return false;
            }
            SQLiteParameter[] p ={ 
                                  new SQLiteParameter("@peeling",peeling),
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };
            string sql = "update APPBaseInfo set peeling=@peeling where BelongContact=@BelongContact";
            result = SQLiteHelper.ExecuteNonQuery(myConnect, sql, p) > 0;
            return result;
        }

        /// <summary>
        /// Stores the cutImg value for one account, which searchCutImg reads back. It uses the same
        /// connection guard and matched-row rule as the other updates in this region.
        /// </summary>
        public static bool UpdateCutImg(string cutImg, long BelongContact)
        {
            string conn = ConnMng.GetConnectionString();
            bool result = false;
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return false;
            }
            SQLiteParameter[] p ={ 
                                  new SQLiteParameter("@cutImg",cutImg),
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };
            string sql = "update APPBaseInfo set cutImg=@cutImg where BelongContact=@BelongContact";
            result = SQLiteHelper.ExecuteNonQuery(myConnect, sql, p) > 0;
            return result;
        }
        /// <summary>
        /// Read side of UpdatePeeling, using the connection-string overload of ExecuteScalar. A
        /// missing row and a NULL column both collapse into an empty string, so the caller cannot
        /// tell them apart.
        /// </summary>
        public static string searchPeeling(long BelongContact)
        {

            string sql = @"select peeling from APPBaseInfo where BelongContact=@BelongContact";
            SQLiteParameter[] p ={
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };
            object value = SQLiteHelper.ExecuteScalar(ConnMng.GetConnectionString(), sql, p);
            if (value != DBNull.Value && value != null)
            {
                return value.ToString();
            }
            else
            {
                return "";
            }
        }
        /// <summary>
        /// Unlike searchPeeling, this reads through a DataTable, which gives three outcomes. It
        /// returns the stored text when a row exists, an empty string when the row exists but
        /// cutImg is NULL (DBNull converts to an empty string), and "0" when no row has this
        /// BelongContact.
        /// </summary>
        public static string searchCutImg(long BelongContact)
        {

            List<Contract> contracts = new List<Contract>();
            var parameter = new SQLiteParameter[] { 
                                  new SQLiteParameter("@BelongContact",BelongContact)
                                  };
            string sql = @"select cutImg from APPBaseInfo where BelongContact=@BelongContact";
            var dbConnection = ConnMng.GetConnection();
            var value = SQLiteHelper.ExecuteDataTable(dbConnection, sql, parameter);
            if (value.Rows.Count > 0)
            {
                return value.Rows[0][0].ToString();
            }

            return "0";

        }
        #endregion

        #region 查询

        /// <summary>
        /// Reads the single DataVersion value as an int, returning the fixed fallback 4096 when the
        /// table has no row or the column is NULL. Convert.ToInt32 throws if the stored value is
        /// text that is not a number, and nothing here catches it.
        /// </summary>
        public static int GetVersion()
        {
            string sql = @"select Version from DataVersion";
            object value = SQLiteHelper.ExecuteScalar(ConnMng.GetConnectionString(), sql, null);
            if (value != DBNull.Value && value != null)
            {
                return Convert.ToInt32(value);
            }
            return 4096;
        }

        /// <summary>
        /// Returns the ChangeSend setting for one account as text. AddBaseInfo seeds it with 1 and
        /// UpdateAPPBaseChangeSend overwrites it. A missing row or NULL both give an empty string.
        /// </summary>
        public static string GetChangeSendById(long contactId)
        {
            string sql = @"select ChangeSend from APPBaseInfo where BelongContact = @BelongContact";
            SQLiteParameter[] p ={
                                  new SQLiteParameter("@BelongContact",contactId)
                              };

            var value = SQLiteHelper.ExecuteScalar(ConnMng.GetConnectionString(), sql, p);
            if (value != DBNull.Value && value != null)
            {
                return value.ToString();
            }
            else
            {
                return "";
            }
        }

        /// <summary>
        /// Read side of UpdateFilePath; returns an empty string when no row exists or FilePath is
        /// NULL.
        /// </summary>
        public static string GetFilePathById(Int64 contactId)
        {
            string sql = @"select FilePath from APPBaseInfo where BelongContact = @BelongContact";
            SQLiteParameter[] p ={
                                  new SQLiteParameter("@BelongContact",contactId)
                              };

            var value = SQLiteHelper.ExecuteScalar(ConnMng.GetConnectionString(), sql, p);
            if (value != DBNull.Value && value != null)
            {
                return value.ToString();
            }
            else
            {
                return "";
            }
        }

        /// <summary>
        /// Any exception raised while building or running the update is caught and turned into
        /// false. So false here covers three cases: the connection is unavailable, no row exists
        /// for belongContact, or the database reported an error.
        /// </summary>
        public static bool UpdateFilePath(Int64 belongContact, string FilePath)
        {
            try
            {
                string conn = ConnMng.GetConnectionString();
                bool result = false;
                SQLiteConnection myConnect = ConnMng.GetConnection();
                if (myConnect == null || myConnect.State != ConnectionState.Open)
                {
                    return false;
                }
                SQLiteParameter[] p ={ 
                                  new SQLiteParameter("@BelongContact",belongContact),
                                  new SQLiteParameter("@FilePath",FilePath)
                              };
                string sql = "update APPBaseInfo set FilePath=@FilePath where BelongContact=@BelongContact";
                result = SQLiteHelper.ExecuteNonQuery(myConnect, sql, p) > 0;
                return result;
            }
            catch
            {

                return false;
            }
        }

        /// <summary>
        /// One method serves two flags: isCon true writes SyncFlag_Con and false writes
        /// SyncFlag_Dept, while SyncFlag_DeptCon has its own method below. For example,
        /// UpdateSyncFlag(1, 42, false) sets SyncFlag_Dept to 1 on the row whose BelongContact is
        /// 42.
        /// </summary>
        public static bool UpdateSyncFlag(int flag, long BelongContact, bool isCon)
        {
            string conn = ConnMng.GetConnectionString();
            bool result = false;
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return false;
            }
            SQLiteParameter[] p = null;
            string sql = "";
            if (isCon)
            {
                sql = "update APPBaseInfo set SyncFlag_Con=@SyncFlag_Con where BelongContact=@BelongContact";
                p = new SQLiteParameter[]{ 
                                  new SQLiteParameter("@SyncFlag_Con",flag),
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };
            }
            else
            {
                sql = "update APPBaseInfo set SyncFlag_Dept=@SyncFlag_Dept where BelongContact=@BelongContact";
                p = new SQLiteParameter[]{ 
                                  new SQLiteParameter("@SyncFlag_Dept",flag),
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };
            }

            result = SQLiteHelper.ExecuteNonQuery(myConnect, sql, p) > 0;
            return result;
        }

        /// <summary>
        /// Writes only SyncFlag_DeptCon, the flag that UpdateDeptContactDataVersion sets together
        /// with ContactVersion.
        /// </summary>
        public static bool UpdateSyncFlagDeptCon(int flag, long BelongContact)
        {
            string conn = ConnMng.GetConnectionString();
            bool result = false;
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return false;
            }
            SQLiteParameter[] p = null;
            string sql = "";
            sql = "update APPBaseInfo set SyncFlag_DeptCon=@SyncFlag_DeptCon where BelongContact=@BelongContact";
            p = new SQLiteParameter[]{ 
                                  new SQLiteParameter("@SyncFlag_DeptCon",flag),
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };

            result = SQLiteHelper.ExecuteNonQuery(myConnect, sql, p) > 0;
            return result;
        }

        /// <summary>
        /// Department counterpart of UpdateContactDataVersion: DepartmentVersion and SyncFlag_Dept
        /// change in one statement. SyncFlag_Dept is the same column UpdateSyncFlag writes when
        /// isCon is false.
        /// </summary>
        public static bool UpdateDepartmentDataVersion(ulong version, int flag, long BelongContact)
        {
            string conn = ConnMng.GetConnectionString();
            bool result = false;
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return false;
            }
            SQLiteParameter[] p ={ 
                                  new SQLiteParameter("@DepartmentVersion",version),
                                  new SQLiteParameter("@SyncFlag_Dept",flag),
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };
            string sql = "update APPBaseInfo set DepartmentVersion=@DepartmentVersion,SyncFlag_Dept=@SyncFlag_Dept where BelongContact=@BelongContact";
            result = SQLiteHelper.ExecuteNonQuery(myConnect, sql, p) > 0;
            return result;

        }

        /// <summary>
        /// Stamps the current local time as LoginTime for one account. The affected-row count is
        /// discarded, so a closed connection or a missing row passes silently. GetFirstAPPBaseInfo
        /// orders by LoginTime, so this call decides which account that method returns.
        /// </summary>
        public static void UpdateLoginTime(long BelongContact)
        {
            string conn = ConnMng.GetConnectionString();
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return;
            }
            SQLiteParameter[] p ={
                                  new SQLiteParameter("@BelongContact",BelongContact),
                                  new SQLiteParameter("@LoginTime",DateTime.Now)
                              };

            string sql = "update APPBaseInfo set LoginTime=@LoginTime where BelongContact=@BelongContact";
            SQLiteHelper.ExecuteNonQuery(myConnect, sql, p);
        }

        /// <summary>
        /// The subquery finds the latest LoginTime among APPBaseInfo rows with this Mobile, and the
        /// outer update sets every row whose LoginTime equals that value to now. With rows for this
        /// mobile at T1 and a later T2, the T2 row moves to the current time and stays the newest.
        /// If no row has this Mobile, the subquery yields NULL, the equality never holds and
        /// nothing changes.
        /// </summary>
        public static void UpdateLoginTime(string mobile)
        {
            string conn = ConnMng.GetConnectionString();
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return;
            }
            SQLiteParameter[] p ={
                                  new SQLiteParameter("@Mobile",mobile),
                                  new SQLiteParameter("@LoginTime",DateTime.Now)
                              };

            string sql = "update  APPBaseInfo set LoginTime=@LoginTime where  LoginTime = (select LoginTime from APPBaseInfo where Mobile=@Mobile order by LoginTime DESC limit 1)";
            SQLiteHelper.ExecuteNonQuery(myConnect, sql, p);
        }

        /// <summary>
        /// Overwrites ChangeSend for one account, which GetChangeSendById reads back. No result is
        /// returned, so a missing row goes unnoticed.
        /// </summary>
        public static void UpdateAPPBaseChangeSend(long belongContact, string ChangeSend)
        {
            string conn = ConnMng.GetConnectionString();
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return;
            }
            SQLiteParameter[] p ={
                                  new SQLiteParameter("@BelongContact",belongContact),
                                  new SQLiteParameter("@ChangeSend",ChangeSend)
                              };

            string sql = "update APPBaseInfo set ChangeSend=@ChangeSend where BelongContact=@BelongContact";
            SQLiteHelper.ExecuteNonQuery(myConnect, sql, p);
        }

        /// <summary>
        /// Writes FlashStatus on Msg_Chat, not APPBaseInfo, matching both the owning account and
        /// the conversation. Every Msg_Chat row with that pair gets the same value, and
        /// GetFlashStatus reads it back.
        /// </summary>
        public static void UpdateAPPBaseFlash(long belongContact, string flashStatus, string ConversationId)
        {
            string conn = ConnMng.GetConnectionString();
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return;
            }
            SQLiteParameter[] p ={
                                  new SQLiteParameter("@BelongContact",belongContact),
                                  new SQLiteParameter("@FlashStatus",flashStatus),
                                  new SQLiteParameter("@ConversationId",ConversationId)
                              };

            string sql = "update Msg_Chat set FlashStatus=@FlashStatus where BelongContact=@BelongContact and ConversationId=@ConversationId ";
            SQLiteHelper.ExecuteNonQuery(myConnect, sql, p);
        }

        /// <summary>
        /// Writes Disturb on ChatRe, where the account id is stored as MyContactId rather than
        /// BelongContact. The MyContactId plus ConversationId pair selects the rows, and
        /// GetDisturbStatus reads the value back.
        /// </summary>
        public static void UpdateAPPBaseDisturb(long belongContact, string Disturb, string ConversationId)
        {
            string conn = ConnMng.GetConnectionString();
            SQLiteConnection myConnect = ConnMng.GetConnection();
            if (myConnect == null || myConnect.State != ConnectionState.Open)
            {
                return;
            }
            SQLiteParameter[] p ={
                                  new SQLiteParameter("@MyContactId",belongContact),
                                  new SQLiteParameter("@Disturb",Disturb),
                                  new SQLiteParameter("@ConversationId",ConversationId)

                              };

            string sql = "update ChatRe set Disturb=@Disturb where MyContactId=@MyContactId and ConversationId=@ConversationId ";
            SQLiteHelper.ExecuteNonQuery(myConnect, sql, p);
        }
        /// <summary>
        /// Reads FlashStatus for one account and conversation. If several Msg_Chat rows match,
        /// ExecuteScalar yields the first column of the first returned row. With no row or a NULL
        /// value the result is an empty string.
        /// </summary>
        public static string GetFlashStatus(long contactId, string ConversationId)
        {
            string sql = @"select FlashStatus from Msg_Chat where BelongContact = @BelongContact and ConversationId=@ConversationId";
            SQLiteParameter[] p ={
                                  new SQLiteParameter("@BelongContact",contactId),
                                  new SQLiteParameter("@ConversationId",ConversationId)
                              };

            var value = SQLiteHelper.ExecuteScalar(ConnMng.GetConnectionString(), sql, p);
            if (value != DBNull.Value && value != null)
            {
                return value.ToString();
            }
            else
            {
                return "";
            }
        }

        /// <summary>
        /// Read side of UpdateAPPBaseDisturb, using the same MyContactId plus ConversationId match.
        /// Returns an empty string when nothing is stored.
        /// </summary>
        public static string GetDisturbStatus(long contactId, string ConversationId)
        {
            string sql = @"select Disturb from ChatRe where MyContactId = @MyContactId and ConversationId=@ConversationId";
            SQLiteParameter[] p ={
                                  new SQLiteParameter("@MyContactId",contactId),
                                  new SQLiteParameter("@ConversationId",ConversationId)
                              };

            var value = SQLiteHelper.ExecuteScalar(ConnMng.GetConnectionString(), sql, p);
            if (value != DBNull.Value && value != null)
            {
                return value.ToString();
            }
            else
            {
                return "";
            }
        }

        /// <summary>
        /// A database failure is passed on to the caller rather than reported as false, so it is
        /// never mistaken for "no row".
        /// </summary>
        public static bool IsExistBaseInfo(long BelongContact)
        {
            try
            {
                string sql = @"select count(1) from APPBaseInfo where BelongContact = @BelongContact";
                SQLiteParameter[] p = { 
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };

                // count(1) always yields exactly one row, so a working query never returns a
                // missing scalar. Any positive count, including duplicate rows for one
                // BelongContact, gives true.
                int count = Convert.ToInt32(SQLiteHelper.ExecuteScalar(ConnMng.GetConnectionString(), sql, p));
                return count > 0 ? true : false;
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// String counterpart of GetVersion that reads the same DataVersion column through a
        /// DataTable on the shared connection. It returns an empty string, not 4096, when the table
        /// has no row.
        /// </summary>
        public static string GetDataVersion()
        {
            string sql = @"select Version from DataVersion";
            var Connect = ConnMng.GetConnection();
            DataTable dt = SQLiteHelper.ExecuteDataTable(Connect, sql);
            if (dt != null && dt.Rows.Count > 0)
            {
                return dt.Rows[0][0].ToString();
            }
            return "";
        }

        /// <summary>
        /// Looks up the APPBaseInfo row by BelongContact and maps the first match with the ToList
        /// extension. When no row matches, the freshly constructed LoginInfo with default property
        /// values is returned instead of null. Callers must therefore inspect its fields to detect
        /// a missing account.
        /// </summary>
        public static LoginInfo GetBaseInfoByMobile(long BelongContact)
        {
            LoginInfo info = new LoginInfo();

            string sql = @"select * from APPBaseInfo where BelongContact = @BelongContact";
            var Connect = ConnMng.GetConnection();
            var param = new SQLiteParameter[] { 
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };
            DataTable dt = SQLiteHelper.ExecuteDataTable(Connect, sql, param);
            if (dt != null && dt.Rows.Count > 0)
            {
                info = dt.ToList<LoginInfo>()[0];
            }
            return info;
        }

        /// <summary>
        /// Checks RememberUser rather than APPBaseInfo. Unlike IsExistBaseInfo, any exception is
        /// caught and reported as false, so a database error reads the same as an account that is
        /// not remembered.
        /// </summary>
        public static bool IsExitsByMobile(long BelongContact)
        {
            try
            {
                string sql = @"select count(1) from RememberUser where BelongContact = @BelongContact";
                SQLiteParameter[] p = { 
                                  new SQLiteParameter("@BelongContact",BelongContact)
                              };

                int count = Convert.ToInt32(SQLiteHelper.ExecuteScalar(ConnMng.GetConnectionString(), sql, p));
                return count > 0 ? true : false;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Inserts a remembered-login row. BelongContact, Mobile, PasswordMD5, RbStatus, LoginTime
        /// and IsAutoLogin come from reqMsg as given, and the enterprise and user name fields come
        /// from the separate arguments. UpdateRbUser writes the same ten columns onto an existing
        /// row.
        /// </summary>
        public static void AddRbUser(LoginInfo reqMsg, string EntName, long EntId, string UserName, string EntShortName)
        {
            string sql = "insert into RememberUser (BelongContact,Mobile,PasswordMD5,RbStatus,LoginTime,IsAutoLogin,EntName,EntId,UserName,EntShortName) values (@BelongContact,@Mobile,@PasswordMD5,@RbStatus,@LoginTime,@IsAutoLogin,@EntName,@EntId,@UserName,@EntShortName)";
            SQLiteParameter[] p ={ 
                                  new SQLiteParameter("@BelongContact",reqMsg.BelongContact),
                                  new SQLiteParameter("@Mobile",reqMsg.Mobile),
                                  new SQLiteParameter("@PasswordMD5",reqMsg.PasswordMD5),
                                  new SQLiteParameter("@RbStatus",reqMsg.RbStatus),
                                  new SQLiteParameter("@LoginTime",reqMsg.LoginTime),
                                  new SQLiteParameter("@IsAutoLogin",reqMsg.IsAutoLogin),
                                  new SQLiteParameter("@EntName",EntName),
                                  new SQLiteParameter("@EntId",EntId),
                                  new SQLiteParameter("@UserName",UserName),
                                  new SQLiteParameter("@EntShortName",EntShortName)
                              };
            var Connect = ConnMng.GetConnection();
            SQLiteHelper.ExecuteNonQuery(Connect, sql, p);
        }

        /// <summary>
        /// Rewrites every listed column, including Mobile, on the RememberUser row whose
        /// BelongContact matches reqMsg.BelongContact. If no such row exists nothing is written, so
        /// AddRbUser must have created it first. IsExitsByMobile tells the two cases apart.
        /// </summary>
        public static void UpdateRbUser(LoginInfo reqMsg, string EntName, long EntId, string UserName, string EntShortName)
        {
            string sql = "update RememberUser set PasswordMD5=@PasswordMD5,RbStatus=@RbStatus,LoginTime=@LoginTime,IsAutoLogin = @IsAutoLogin,Mobile=@Mobile,EntName=@EntName,EntId=@EntId,UserName=@UserName,EntShortName = @EntShortName where BelongContact=@BelongContact";
            SQLiteParameter[] p ={ 
                                  new SQLiteParameter("@BelongContact",reqMsg.BelongContact),
                                  new SQLiteParameter("@Mobile",reqMsg.Mobile),
                                  new SQLiteParameter("@PasswordMD5",reqMsg.PasswordMD5),
                                  new SQLiteParameter("@RbStatus",reqMsg.RbStatus),
                                  new SQLiteParameter("@LoginTime",reqMsg.LoginTime),
                                  new SQLiteParameter("@IsAutoLogin",reqMsg.IsAutoLogin),
                                  new SQLiteParameter("@EntName",EntName),
                                  new SQLiteParameter("@EntId",EntId),
                                  new SQLiteParameter("@UserName",UserName),
                                  new SQLiteParameter("@EntShortName",EntShortName)
                              };
            var Connect = ConnMng.GetConnection();
            SQLiteHelper.ExecuteNonQuery(Connect, sql, p);
        }

        /// <summary>
        /// Turns IsAutoLogin off for every RememberUser row with this Mobile, which may cover more
        /// than one account. RbStatus is left as it is.
        /// </summary>
        public static void UpdateIsAutoLogin(string Mobile)
        {
            string sql = "update RememberUser set IsAutoLogin= 0 where Mobile=@Mobile";
            SQLiteParameter[] p ={ 
                                  new SQLiteParameter("@Mobile",Mobile)
                              };
            var Connect = ConnMng.GetConnection();
            SQLiteHelper.ExecuteNonQuery(Connect, sql, p);
        }

        /// <summary>
        /// Creates the APPBaseInfo row for an account. LoginTime is always the current time, not
        /// reqMsg.LoginTime. IsCloseAudio, IsCloseNoticeAudio and ChangeSend are written as the
        /// literal 1, and Reminder starts as seven comma-separated 1 entries. Every update in this
        /// class changes only existing rows, so this insert has to come first for each
        /// BelongContact.
        /// </summary>
        public static void AddBaseInfo(LoginInfo reqMsg)
        {
            SQLiteParameter[] p ={ 
                                  new SQLiteParameter("@BelongContact",reqMsg.BelongContact),
                                  new SQLiteParameter("@ProtocolVersion",reqMsg.ProtocolVersion),
                                  new SQLiteParameter("@ClientVersion",reqMsg.ClientVersion),
                                  new SQLiteParameter("@Status",reqMsg.Status),
                                  new SQLiteParameter("@LoginTime",DateTime.Now),
                                  new SQLiteParameter("@PersonGroupVer",reqMsg.PersonGroupVer),
                                  new SQLiteParameter("@PersonVer",reqMsg.PersonVer),
                                  new SQLiteParameter("@DepartmentVersion",reqMsg.DepartmentVersion),
                                  new SQLiteParameter("@ContactVersion",reqMsg.ContactVersion),
                                  new SQLiteParameter("@Mobile",reqMsg.Mobile),
                                  new SQLiteParameter("@SendHotKey",DbType.AnsiString),
                                  new SQLiteParameter("@EntCode",reqMsg.EntCode),
                                  new SQLiteParameter("@EntName",reqMsg.EntName),
                                  new SQLiteParameter("@EntContactCustomAttr",reqMsg.EntContactCustomAttr),
                                  new SQLiteParameter("@LogoLength",reqMsg.LogoLength),
                                  new SQLiteParameter("@EntLogo",reqMsg.EntLogo),
                                  new SQLiteParameter("@EntId",reqMsg.EntId),
                                  new SQLiteParameter("@Reminder","1,1,1,1,1,1,1")
                              };
            string sql = @"insert into APPBaseInfo (BelongContact,ProtocolVersion,ClientVersion,Status,LoginTime,PersonGroupVer
                         ,PersonVer,DepartmentVersion,ContactVersion,Mobile,SendHotKey,EntCode,EntName,EntContactCustomAttr,LogoLength,EntLogo,EntId,IsCloseAudio,IsCloseNoticeAudio,ChangeSend,Reminder) values (@BelongContact,@ProtocolVersion,@ClientVersion,@Status,
                          @LoginTime,@PersonGroupVer,@PersonVer,@DepartmentVersion,@ContactVersion,@Mobile,@SendHotKey,@EntCode,@EntName,@EntContactCustomAttr,@LogoLength,@EntLogo,@EntId,1,1,1,@Reminder)";
            var Connect = ConnMng.GetConnection();
            SQLiteHelper.ExecuteNonQuery(Connect, sql, p);
        }

        /// <summary>
        /// Refreshes the login-related columns of an existing APPBaseInfo row and sets LoginTime to
        /// now. EntCode, EntName, the logo fields, SendHotKey, ChangeSend, Reminder and the sync
        /// flags are left untouched, so values saved earlier survive a repeated login.
        /// </summary>
        public static void UpdateBaseInfo(LoginInfo reqMsg)
        {
            SQLiteParameter[] p ={ 
                                  new SQLiteParameter("@BelongContact",reqMsg.BelongContact),
                                  new SQLiteParameter("@ProtocolVersion",reqMsg.ProtocolVersion),
                                  new SQLiteParameter("@ClientVersion",reqMsg.ClientVersion),
                                  new SQLiteParameter("@Status",reqMsg.Status),
                                  new SQLiteParameter("@LoginTime",DateTime.Now),
                                  new SQLiteParameter("@PersonGroupVer",reqMsg.PersonGroupVer),
                                  new SQLiteParameter("@PersonVer",reqMsg.PersonVer),
                                  new SQLiteParameter("@DepartmentVersion",reqMsg.DepartmentVersion),
                                  new SQLiteParameter("@ContactVersion",reqMsg.ContactVersion),
                                  new SQLiteParameter("@Mobile",reqMsg.Mobile),
                                  new SQLiteParameter("@EntId",reqMsg.EntId)
                              };
            string sql = @"update APPBaseInfo set ProtocolVersion=@ProtocolVersion,ClientVersion=@ClientVersion,Status=@Status,
                         LoginTime=@LoginTime,PersonGroupVer=@PersonGroupVer,PersonVer=@PersonVer,DepartmentVersion=@DepartmentVersion,EntId = @EntId,
                         ContactVersion=@ContactVersion,Mobile=@Mobile where BelongContact = @BelongContact";
            var Connect = ConnMng.GetConnection();
            SQLiteHelper.ExecuteNonQuery(Connect, sql, p);
        }

        /// <summary>
        /// Returns at most one entry: the remembered account with RbStatus 1 and the latest
        /// LoginTime. An empty list means none qualify or the query threw, since the exception is
        /// caught. Rows passed to UpdateRememberByMobile drop out here because they get RbStatus 0.
        /// </summary>
        public static List<LoginInfo> GetFirstByLoginTime()
        {

            try
            {
                string sql = "select * from RememberUser where RbStatus=1 order by LoginTime DESC limit 1";
                var myConnect = ConnMng.GetConnection();
                DataTable dt = SQLiteHelper.ExecuteDataTable(myConnect, sql, null);
                List<LoginInfo> result = new List<LoginInfo>();
                result = dt.ToList<LoginInfo>();
                return result;
            }
            catch (Exception ex)
            {

                return new List<LoginInfo>();
            }

        }

        /// <summary>
        /// Uses the same ordering as GetFirstByLoginTime but has no RbStatus filter, so it can
        /// return an account whose RbStatus was set to 0. It takes no mobile argument and picks the
        /// row with the latest LoginTime in RememberUser.
        /// </summary>
        public static List<LoginInfo> GetRememberUserByMobile()
        {
            try
            {
                string sql = "select * from RememberUser order by LoginTime DESC limit 1";
                var myConnect = ConnMng.GetConnection();
                DataTable dt = SQLiteHelper.ExecuteDataTable(myConnect, sql, null);
                List<LoginInfo> result = new List<LoginInfo>();
                result = dt.ToList<LoginInfo>();
                return result;
            }
            catch (Exception ex)
            {

                return new List<LoginInfo>();
            }
        }

        /// <summary>
        /// Returns the most recently logged-in APPBaseInfo row as a list of zero or one. Which row
        /// wins depends on LoginTime, which AddBaseInfo, UpdateBaseInfo and UpdateLoginTime set.
        /// </summary>
        public static List<LoginInfo> GetFirstAPPBaseInfo()
        {
            List<LoginInfo> result = new List<LoginInfo>();
            try
            {
                string sql = "select * from APPBaseInfo order by LoginTime DESC limit 1";
                var myConnect = ConnMng.GetConnection();
                DataTable dt = SQLiteHelper.ExecuteDataTable(myConnect, sql, null);
                if (dt.Rows.Count > 0)
                {
                    result = dt.ToList<LoginInfo>();
                }
                return result;
            }
            catch
            {
                return result;
            }
        }

        public static List<EntMsgModel> GetEntMsgByMobile(long BelongContact)
        {
            try
            {
                string sql = "select * from RememberUser where RbStatus = 1 and BelongContact not in (@BelongContact)";
                var myConnect = ConnMng.GetConnection();
                SQLiteParameter[] p ={
                                new SQLiteParameter("@BelongContact",BelongContact)
                              };
                DataTable dt = SQLiteHelper.ExecuteDataTable(myConnect, sql, p);
                List<EntMsgModel> list = new List<EntMsgModel>();
                if (dt.Rows.Count > 0)
                {
                    list = dt.ToList<EntMsgModel>();
                }
                return list;
            }
            catch (Exception ex)
            {

                return new List<EntMsgModel>();
            }
        }

        /// <summary>
        /// Sets IsAutoLogin from info and forces RbStatus to 0. This hides the row from
        /// GetFirstByLoginTime and GetEntMsgByMobile while leaving it in RememberUser, where
        /// GetRememberUserByMobile and IsExitsByMobile still see it.
        /// </summary>
        public static void UpdateRememberByMobile(LoginInfo info)
        {
            string sql = "Update RememberUser set IsAutoLogin = @IsAutoLogin, RbStatus = 0 where BelongContact = @BelongContact";
            var myConnect = ConnMng.GetConnection();
            SQLiteParameter[] p ={
                                new SQLiteParameter("@BelongContact",info.BelongContact),
                                new SQLiteParameter("@IsAutoLogin",info.IsAutoLogin)
                              };
            SQLiteHelper.ExecuteNonQuery(myConnect, sql, p);
        }

        /// <summary>
        /// Removes the remembered-login row outright, unlike UpdateRememberByMobile, which only
        /// changes its status. Any exception is caught and dropped, so the caller receives no sign
        /// of whether a row was deleted.
        /// </summary>
        public static void DeleteRb(long BelongContact)
        {
            try
            {
                string sql = "delete from RememberUser where BelongContact= @BelongContact";
                var myConnect = ConnMng.GetConnection();
                SQLiteParameter[] p ={
                                new SQLiteParameter("@BelongContact",BelongContact)
                              };
                SQLiteHelper.ExecuteNonQuery(myConnect, sql, p);
            }
            catch
            {

            }
        }
        #endregion
    }
}
