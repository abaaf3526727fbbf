/*
 * Bulk-creates membership users from an uploaded spreadsheet and picks one of three readers: .xlsx
 * files go through MiniExcel, files whose first two bytes match a fixed value go through an OleDb
 * Jet connection, and anything else is parsed as an XML spreadsheet. Every reader maps header
 * names to column positions, then runs the same steps for each row. It validates the user name,
 * fills each field from its cell or a configured default, creates the membership account, inserts
 * a matching UserExInfo row through one reused command and assigns roles. Rows that fail are
 * skipped and described in a text report keyed by spreadsheet row number. The import stops early
 * once the licensed user count is reached, and the method returns the report path, or null when
 * nothing was reported.
 */
using System;
using System.Data.Common;
using System.Collections.Generic;
using System.Web.Security;
using System.Linq;
using System.Web;
using System.Text.RegularExpressions;
using System.Web.SessionState;
using System.Xml;
using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Data;
using System.Data.OleDb;
using System.Text;
using velleno.Model;

namespace velleno
{
    public static partial class Users
    {
        ///<summary>从Excel表批量导入用户</summary>
        ///<returns>返回值为null表示没有问题，否则表示有问题，返回值为报告文件的路径</returns>
        public static string ImportFromExcel(string uploadedFile, out string msg)
        {
            // The locals are declared once and shared by all three reader branches. Row values are
            // overwritten for every row, while the defaults, the prepared command, the report
            // builder and the counter n keep their values across the whole import.
            string username, password, realname, sex, email, phone, address, zip, pwdq, pwda, defaultpwd, defaultEmail, defaultPhone, defaultAddress, defaultZip, defaultq, defaulta, notUsed;
            bool hasPwda, defaultMale, required, hasRole;
            // n counts users that were both created in membership and given their UserExInfo row.
            // It feeds the licence check inside each loop and the final success message.
            int unitId, n;
            StringBuilder rptb;
            string[] reservedUserNames;
            Database db;
            DbCommand cmd;
            DbParameter parm_username, parm_unitid, parm_isrector, parm_sex, parm_phone, parm_address, parm_zip, parm_realname, parm_more;
            UserMore um;
            Regex re;
            bool isrector, malefirst;
            string usr, eml, prnt;
            int totUser, remUser;
            string[] roles, roles2;
            string role;

            // required holds only when user fields are enabled and the real-name field is marked
            // required. It later triggers a generated real name for rows that supply none.
            required = Sys.UserFieldsEnabled && Sys.UserFieldRequired(UserFields.RealName);
            // hasRole holds only when a default role name is configured and that role already
            // exists. It is consulted only when the sheet has no role column.
            hasRole = !string.IsNullOrEmpty(Sys.DefaultRole) && Roles.RoleExists(Sys.DefaultRole);
            n = 0;
            rptb = new StringBuilder();
            // A user name or real name equal to any of these entries, compared without regard to
            // case, is rejected for every row. This includes both names of the current
            // Sys.Identity.
            reservedUserNames = new string[] { "匿名", "匿名用户", Sys.Identity.UserName, Sys.Identity.RealName, "All" };

            db = Sys.db;
            // One parameterised insert is built before any row is read and is reused for every
            // created user. Only the parameter values change from row to row.
            cmd = db.GetSqlStringCommand("insert into UserExInfo (UserName,UnitID,IsRector,Sex,Phone,Address,Zip,RealName,More) values (@UserName,@UnitID,@IsRector,@Sex,@Phone,@Address,@Zip,@RealName,@More)");
            db.AddInParameter(cmd, "UserName", DbType.String, null);
            db.AddInParameter(cmd, "UnitID", DbType.Int32, null);
            db.AddInParameter(cmd, "IsRector", DbType.Boolean, null);
            db.AddInParameter(cmd, "Sex", DbType.Boolean, null);
            db.AddInParameter(cmd, "Phone", DbType.String, null);
            db.AddInParameter(cmd, "Address", DbType.String, null);
            db.AddInParameter(cmd, "Zip", DbType.String, null);
            db.AddInParameter(cmd, "RealName", DbType.String, null);
            db.AddInParameter(cmd, "More", DbType.String, null);
            // The parameters are fetched by position, so these indexes depend on the order of the
            // AddInParameter calls above. Inserting or reordering a parameter there would send
            // values into the wrong columns.
            parm_username = cmd.Parameters[0];
            parm_unitid = cmd.Parameters[1];
            parm_isrector = cmd.Parameters[2];
            parm_sex = cmd.Parameters[3];
            parm_phone = cmd.Parameters[4];
            parm_address = cmd.Parameters[5];
            parm_zip = cmd.Parameters[6];
            parm_realname = cmd.Parameters[7];
            parm_more = cmd.Parameters[8];
            // re matches text made only of asterisks, such as "***". Such a password or password
            // answer is rejected, while "a*" passes.
            re = new Regex("^\\*+$");

            // Defaults come from getInitData for each user field and fill columns the sheet lacks.
            // An unparseable sex default falls back to true, the value the code uses for male.
            if (!Util.TryParseBool(getInitData(UserFields.Sex), out defaultMale))
            {
                defaultMale = true;
            }
            // An empty configured default password is replaced by a fixed literal, so rows without
            // a password cell never hand CreateUser an empty password.
            defaultpwd = getInitData(UserFields.Password);
            if (string.IsNullOrEmpty(defaultpwd))
            {
                defaultpwd = "ChangeMe";
            }
            defaultAddress = getInitData(UserFields.Address);
            defaultZip = getInitData(UserFields.Zip);
            defaultEmail = getInitData(UserFields.Email);
            defaultPhone = getInitData(UserFields.Phone);
            defaultq = getInitData(UserFields.PasswordQuestion);
            defaulta = getInitData(UserFields.PasswordAnswer);
            // The licence check runs before the file is opened. If the existing user count already
            // reaches the limit from Data.getTouts, the method throws and nothing is imported.
            // With a limit of 100, 100 existing users throw here, while 97 let at most 3 rows
            // through before the in-loop check stops the import.
            remUser = Data.getTouts();
            totUser = getUserCount();
            if (totUser >= remUser)
            {
                throw new Exception("由于系统授权的限制，无法再增加用户！");
            }

            // The extension is tested first, so a .xlsx file is never sniffed by its bytes. The
            // OleDb and XML readers only ever see other files.
            if (uploadedFile.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase))
            {
                List<string> hdrs = new List<string>();
                // With the header flag set, MiniExcel yields one dictionary per data row keyed by
                // header text. Cells are therefore read by column name rather than position, and
                // the header row itself is not among the rows.
                var rows = MiniExcelLibs.MiniExcel.Query(uploadedFile, true).Cast<IDictionary<string, Object>>();
                // An empty sheet aborts the whole import before any user is created.
                if(rows.Count() == 0) { throw new Exception("表中没有数据可导入！"); }

                // Header names are taken from the keys of the first data row. The positions found
                // below serve only as present-or-absent flags, because cell values are looked up
                // by name.
                hdrs = new List<string>(rows.First().Keys);
                if (!hdrs.Contains("用户名")) { throw new Exception("用于导入的Excel表中至少要有“用户名”列！"); }
                int i_nm = hdrs.IndexOf("真实姓名");
                int i_pwd = hdrs.IndexOf("密码");
                int i_sx = hdrs.IndexOf("性别");
            
                int i_eml = hdrs.IndexOf("邮箱");
                int i_phn = hdrs.IndexOf("电话");
                int i_adr = hdrs.IndexOf("地址");
                int i_zip = hdrs.IndexOf("邮编");

                int i_pq = hdrs.IndexOf("密码问题");
                int i_pa = hdrs.IndexOf("密码答案");
                // hasPwda is true only when both the 密码问题 and 密码答案 columns exist. A sheet with
                // exactly one of them is refused outright, while a sheet with neither uses the
                // configured defaults for every row.
                hasPwda = i_pq >= 0 && !(i_pa < 0);
                if (!hasPwda)
                {
                    if (i_pq >= 0 || i_pa >= 0)
                    {
                        throw new Exception("密码问题和答案必须都有或都没有！");
                    }
                }

                int i_unit = hdrs.IndexOf("机构");
                int i_rector = hdrs.IndexOf("是否负责人");
                int i_role = hdrs.IndexOf("角色");

                // Up to three extra attribute columns are named by Sys.UserAttrs. An unnamed
                // attribute gets -1 and is never read, and a named one missing from the sheet also
                // yields -1.
                int i_attr1 = !string.IsNullOrEmpty(Sys.UserAttrs.Attr1) ? hdrs.IndexOf(Sys.UserAttrs.Attr1) : -1;
                int i_attr2 = !string.IsNullOrEmpty(Sys.UserAttrs.Attr2) ? hdrs.IndexOf(Sys.UserAttrs.Attr2) : -1;
                int i_attr3 = !string.IsNullOrEmpty(Sys.UserAttrs.Attr3) ? hdrs.IndexOf(Sys.UserAttrs.Attr3) : -1;

                // rowIndex counts data rows from zero, so report lines use rowIndex + 2. The
                // header is spreadsheet row 1, so the first data row is reported as row 2.
                int rowIndex = -1;
                foreach(var row in rows)
                {
                    rowIndex++;
                    // Despite its name, username does not hold a user name here. It collects the
                    // current row's error message, and any non-empty value at a checkpoint sends
                    // the row to the report and skips it.
                    username = null;

                    usr = Util.AsText(row["用户名"]).Trim();
                    // A row with an empty 用户名 cell is passed over silently, without a report line.
                    if (!string.IsNullOrEmpty(usr))
                    {
                        if (!Users.IsValidName(usr))
                        {
                            username = "用户名无效（不能包含引号、逗号等特殊字符，长度不能超过200字符）！";
                        }
                        else if (reservedUserNames.Contains(usr, StringComparer.OrdinalIgnoreCase))
                        {
                            username = "不允许使用的用户名！";
                        }
                        if (!string.IsNullOrEmpty(username))
                        {
                            rptb.AppendLine("第" + (rowIndex + 2) + "行：" + username);
                            continue;
                        }
                        password = defaultpwd;
                        // A blank password cell falls back to the default password. An
                        // asterisk-only password is flagged, but the row still goes through the
                        // real-name checks, and a real-name error set there replaces the password
                        // message.
                        if (i_pwd >= 0)
                        {
                            password = Util.AsText(row["密码"]).Trim();
                            if (string.IsNullOrWhiteSpace(password))
                            {
                                password = defaultpwd;
                            }
                            else if (re.IsMatch(password)) { username = "密码无效！"; }
                        }

                        realname = "";
                        // A non-empty real name must pass IsValidName, must not already be in use
                        // according to ExistName, and must not be a reserved name. The first test
                        // that fails sets the message.
                        if (i_nm >= 0)
                        {
                            realname = Util.AsText(row["真实姓名"]).Trim();
                            if (!string.IsNullOrEmpty(realname))
                            {
                                if (!IsValidName(realname))
                                {
                                    username = "真实姓名无效（不能包含引号、逗号等特殊字符，长度不能超过200字符）！";
                                }
                                else if (ExistName(realname, null))
                                {
                                    username = "真实姓名“" + realname + "”已被使用！";
                                }
                                else if (reservedUserNames.Contains(realname, StringComparer.OrdinalIgnoreCase)) { username = "不允许使用的真实姓名！"; }
                            }
                        }
                        // When a real name is required but missing, a name is generated from "U"
                        // plus five characters from Util.RanCode. Because this happens after the
                        // checks above, the generated name is not passed through ExistName.
                        if (required && string.IsNullOrEmpty(realname))
                        {
                            realname = "U" + Util.RanCode(5);
                        }

                        if (!string.IsNullOrWhiteSpace(username))
                        {
                            rptb.AppendLine("第" + (rowIndex + 2) + "行：" + username);
                            continue;
                        }

                        unitId = 0;
                        // The organisation cell is turned into an id by getUnitId. If that result
                        // does not parse as an integer, TryParse sets unitId to 0, the same value
                        // used when the column is absent.
                        if (i_unit >= 0)
                        {
                            eml = Util.AsText(row["机构"]).Trim();
                            int.TryParse(getUnitId(eml), out unitId);
                        }
                        isrector = false;
                        if (i_rector >= 0)
                        {
                            eml = Util.AsText(row["是否负责人"]).Trim();
                            // Text that TryParseBool cannot read leaves isrector false. The
                            // explicit assignment is needed because isrector is also the out
                            // target of the failed parse.
                            if (!Util.TryParseBool(eml, out isrector))
                            {
                                isrector = false;
                            }
                        }
                        // Sex is stored as a boolean, and a non-blank cell gives false only when
                        // it equals one of the listed words, ignoring case. For example, "Female"
                        // gives false, while "F" or "M" gives true; a blank cell keeps the
                        // configured default.
                        malefirst = defaultMale;
                        if (i_sx >= 0)
                        {
                            sex = Util.AsText(row["性别"]).Trim();
                            if (!string.IsNullOrWhiteSpace(sex))
                            {
                                malefirst = !(new string[] { "女", "female", "women", "woman", "girl" }.Contains(sex, StringComparer.OrdinalIgnoreCase));
                            }
                        }
                        // Address, zip and phone take the cell text whenever their column exists,
                        // even if that text is empty. Their defaults apply only when the column is
                        // missing, unlike email, which also falls back on an empty cell.
                        address = i_adr >= 0 ? Util.AsText(row["地址"]).Trim() : defaultAddress;
                        zip = i_zip >= 0 ? Util.AsText(row["邮编"]).Trim() : defaultZip;

                        // An empty email cell uses the default email. A non-empty one must pass
                        // Util.RegexValidate for the email type, or the row is reported and
                        // skipped.
                        if (i_eml >= 0)
                        {
                            email = Util.AsText(row["邮箱"]).Trim();
                            if (string.IsNullOrEmpty(email))
                            {
                                email = defaultEmail;
                            }
                            else if (!Util.RegexValidate(Util.ValidateType.Email, email, null, true))
                            {
                                rptb.AppendLine("第" + (rowIndex + 2) + "行：邮箱无效");
                                continue;
                            }
                        }
                        else
                        {
                            email = defaultEmail;
                        }
                        phone = i_phn >= 0 ? Util.AsText(row["电话"]).Trim() : defaultPhone;

                        // A custom question and answer are used only as a pair: if either cell is
                        // empty, both revert to the defaults. An answer made only of asterisks
                        // rejects the row.
                        if (hasPwda)
                        {
                            pwdq = Util.AsText(row["密码问题"]).Trim();
                            pwda = Util.AsText(row["密码答案"]).Trim();
                            if (string.IsNullOrEmpty(pwdq) || string.IsNullOrWhiteSpace(pwda))
                            {
                                pwdq = defaultq;
                                pwda = defaulta;
                            }
                            else
                            { 
                                if (re.IsMatch(pwda))
                                {
                                    rptb.AppendLine("第" + (rowIndex + 2) + "行：密码答案无效！");
                                    continue;
                                }
                            }
                        }
                        else
                        {
                            pwdq = defaultq;
                            pwda = defaulta;
                        }

                        MembershipCreateStatus status;
                        // created marks the window in which a membership account exists but its
                        // UserExInfo row has not yet been stored. The catch block deletes the
                        // account only inside that window.
                        bool created = false;
                        try
                        {
                            // CreateUser is called with the account approved. When it returns
                            // null, status carries the reason, which the switch below turns into a
                            // row message.
                            if (Membership.CreateUser(usr, password, email, pwdq, pwda, true, out status) != null)
                            {
                                created = true;

                                // Values are copied into the shared parameters just before the
                                // insert runs. A null phone, address, zip or real name is stored
                                // as an empty string.
                                parm_username.Value = usr;
                                parm_unitid.Value = unitId;
                                parm_isrector.Value = isrector;
                                parm_sex.Value = malefirst;
                                parm_phone.Value = phone ?? "";
                                parm_address.Value = address ?? "";
                                parm_zip.Value = zip ?? "";
                                parm_realname.Value = realname ?? "";
                                // The optional attribute cells are packed into a UserMore object
                                // and stored as serialized XML text in the More column. Attributes
                                // without a column stay unset.
                                um = new UserMore();
                                if (i_attr1 > -1)
                                {
                                    um.Attr1 = Util.AsText(row[Sys.UserAttrs.Attr1]).Trim();
                                }
                                if (i_attr2 > -1)
                                {
                                    um.Attr2 = Util.AsText(row[Sys.UserAttrs.Attr2]).Trim();
                                }
                                if (i_attr3 > -1)
                                {
                                    um.Attr3 = Util.AsText(row[Sys.UserAttrs.Attr3]).Trim();
                                }
                                parm_more.Value = Util.XmlSerialiaze(um);
                                // If the insert affects no row, the new account is deleted again
                                // so that membership and UserExInfo stay paired, and the row is
                                // reported.
                                if (db.ExecuteNonQuery(cmd) < 1)
                                {
                                    Membership.DeleteUser(usr);
                                    rptb.AppendLine("第" + (rowIndex + 2) + "行：写入用户信息失败！");
                                    continue;
                                }
                                n++;
                                // created is cleared once the insert succeeds. After that, a later
                                // exception, such as one from role assignment, is still reported
                                // but no longer deletes the account, which n already counts.
                                created = false;
                                if (i_role >= 0)
                                {
                                    // Role names are split on semicolons, full-width semicolons,
                                    // 、, spaces and vertical bars, and empty pieces are dropped;
                                    // "admin;editor" yields two roles. Any role not yet defined is
                                    // created before the user is added to all of them.
                                    roles = Util.AsText(row["角色"]).Trim().Split(";；、 |".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                                    if (roles.Length > 0)
                                    {
                                        roles2 = roles;
                                        for (int i = 0; i < roles2.Length; i++)
                                        {
                                            role = roles2[i];
                                            if (!Roles.RoleExists(role)) { Roles.CreateRole(role); }
                                        }
                                        Roles.AddUserToRoles(usr, roles);
                                    }
                                }
                                else if (hasRole)
                                {
                                    // The default role is used only when the sheet has no role
                                    // column. A role column with an empty cell leaves the user
                                    // with no role at all.
                                    Roles.AddUserToRole(usr, Sys.DefaultRole);
                                }
                                // The running total is checked against the limit after each stored
                                // user. With 97 existing users and a limit of 100, the third
                                // import makes 97 + 3 >= 100, so a report line is added and the
                                // loop ends even if rows remain.
                                if (totUser + n >= remUser)
                                {
                                    rptb.AppendLine("已达到用户数限制（" + remUser + "），不能导入更多用户！");
                                    break;
                                }
                            }
                            else
                            {
                                // Failure statuses are translated into row messages. A status not
                                // listed falls to the default case and is written by its enum
                                // name.
                                switch (status)
                                {
                                    case MembershipCreateStatus.DuplicateUserName:
                                        rptb.AppendLine("第" + (rowIndex + 2) + "行：已存在该用户名。");
                                        break;
                                    case MembershipCreateStatus.DuplicateEmail:
                                        rptb.AppendLine("第" + (rowIndex + 2) + "行：电子邮件地址已被使用。");
                                        break;
                                    case MembershipCreateStatus.InvalidPassword:
                                        rptb.AppendLine("第" + (rowIndex + 2) + "行：无效的密码。");
                                        break;
                                    case MembershipCreateStatus.InvalidEmail:
                                        rptb.AppendLine("第" + (rowIndex + 2) + "行：无效的电子邮件地址。");
                                        break;
                                    case MembershipCreateStatus.InvalidUserName:
                                        rptb.AppendLine("第" + (rowIndex + 2) + "行：无效的用户名。");
                                        break;
                                    default:
                                        rptb.AppendLine("第" + (rowIndex + 2) + "行：" + status.ToString());
                                        break;
                                }
                            }
                        }
                        catch (Exception exp)
                        {
                            // If the exception came while the account existed without its
                            // UserExInfo row, that account is removed. In every case, the
                            // exception message becomes the row's report line.
                            if (created)
                            {
                                Membership.DeleteUser(usr);
                            }
                            rptb.AppendLine("第" + (rowIndex + 2) + "行：" + exp.Message);
                        }
                    }
                }
            }
            //旧版Excel用OleDb
            else if (Util.GetFileFirst2Bytes(uploadedFile) == 208207)
            {
                List<string> hdrs = new List<string>();
                // The Jet provider opens the file as a workbook. HDR=YES makes the first row the
                // column names, and IMEX=1 asks the driver to read mixed-type columns as text.
                string cnnStr = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + uploadedFile + ";Extended Properties='Excel 8.0;HDR=YES;IMEX=1'";
                using (OleDbConnection cnn = new OleDbConnection(cnnStr))
                {
                    cnn.Open();

                    // Only the first table listed in the provider's schema is read; any other
                    // sheets in the workbook are ignored.
                    DataTable dtSheets = cnn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);
                    string sheetName = dtSheets.Rows[0]["TABLE_NAME"].ToString();

                    OleDbCommand olecmd = new OleDbCommand("select * from [" + sheetName + "]", cnn);
                    using (OleDbDataReader dr = olecmd.ExecuteReader())
                    {
                        // Header names are trimmed and must be unique, and a repeated name aborts
                        // the import before any row is read. Cells are then addressed by position
                        // through the indexes found here.
                        for (int i = 0; i < dr.FieldCount; i++)
                        {
                            notUsed = (dr.GetName(i)).Trim();
                            if (hdrs.Contains(notUsed))
                            {
                                throw new Exception("表中存在重复的列！请更正后再导入。");
                            }
                            hdrs.Add(notUsed);
                        }
                        int i_usr = hdrs.IndexOf("用户名");
                        if (i_usr < 0) { throw new Exception("用于导入的Excel表中至少要有“用户名”列！"); }
                        int i_nm = hdrs.IndexOf("真实姓名");
                        int i_pwd = hdrs.IndexOf("密码");
                        int i_sx = hdrs.IndexOf("性别");
                        int i_eml = hdrs.IndexOf("邮箱");
                        int i_phn = hdrs.IndexOf("电话");
                        int i_adr = hdrs.IndexOf("地址");
                        int i_zip = hdrs.IndexOf("邮编");

                        int i_pq = hdrs.IndexOf("密码问题");
                        int i_pa = hdrs.IndexOf("密码答案");
                        hasPwda = i_pq >= 0 && !(i_pa < 0);
                        if (!hasPwda)
                        {
                            if (i_pq >= 0 || i_pa >= 0)
                            {
                                throw new Exception("密码问题和答案必须都有或都没有！");
                            }
                        }

                        int i_unit = hdrs.IndexOf("机构");
                        int i_rector = hdrs.IndexOf("是否负责人");
                        int i_role = hdrs.IndexOf("角色");

                        int i_attr1 = !string.IsNullOrEmpty(Sys.UserAttrs.Attr1) ? hdrs.IndexOf(Sys.UserAttrs.Attr1) : -1;
                        int i_attr2 = !string.IsNullOrEmpty(Sys.UserAttrs.Attr2) ? hdrs.IndexOf(Sys.UserAttrs.Attr2) : -1;
                        int i_attr3 = !string.IsNullOrEmpty(Sys.UserAttrs.Attr3) ? hdrs.IndexOf(Sys.UserAttrs.Attr3) : -1;

                        int rowIndex = -1;
                        // rowIndex again starts at -1 and is raised first thing in each Read, so
                        // rowIndex + 2 gives the spreadsheet row number.
                        while (dr.Read())
                        {
                            rowIndex++;
                            username = null;

                            // The user name cell is read with ToString here. A DBNull cell becomes
                            // an empty string, so that row is skipped silently, just as in the
                            // .xlsx branch.
                            usr = dr[i_usr].ToString().Trim();
                            if (!string.IsNullOrEmpty(usr))
                            {
                                if (!Users.IsValidName(usr))
                                {
                                    username = "用户名无效（不能包含引号、逗号等特殊字符，长度不能超过200字符）！";
                                }
                                else if (reservedUserNames.Contains(usr, StringComparer.OrdinalIgnoreCase))
                                {
                                    username = "不允许使用的用户名！";
                                }
                                if (!string.IsNullOrEmpty(username))
                                {
                                    rptb.AppendLine("第" + (rowIndex + 2) + "行：" + username);
                                    continue;
                                }
                                password = defaultpwd;
                                if (i_pwd >= 0)
                                {
                                    password = Util.AsText(dr[i_pwd]).Trim();
                                    if (string.IsNullOrWhiteSpace(password))
                                    {
                                        password = defaultpwd;
                                    }
                                    else if (re.IsMatch(password)) { username = "密码无效！"; }
                                }

                                realname = "";
                                if (i_nm >= 0)
                                {
                                    realname = Util.AsText(dr[i_nm]).Trim();
                                    if (!string.IsNullOrEmpty(realname))
                                    {
                                        if (!IsValidName(realname))
                                        {
                                            username = "真实姓名无效（不能包含引号、逗号等特殊字符，长度不能超过200字符）！";
                                        }
                                        else if (ExistName(realname, null))
                                        {
                                            username = "真实姓名“" + realname + "”已被使用！";
                                        }
                                        else if (reservedUserNames.Contains(realname, StringComparer.OrdinalIgnoreCase)) { username = "不允许使用的真实姓名！"; }
                                    }
                                }
                                if (required && string.IsNullOrEmpty(realname))
                                {
                                    realname = "U" + Util.RanCode(5);
                                }

                                if (!string.IsNullOrWhiteSpace(username))
                                {
                                    rptb.AppendLine("第" + (rowIndex + 2) + "行：" + username);
                                    continue;
                                }

                                unitId = 0;
                                if (i_unit >= 0)
                                {
                                    eml = Util.AsText(dr[i_unit]).Trim();
                                    // As in the .xlsx branch, an organisation that getUnitId
                                    // cannot turn into an integer leaves unitId at 0.
                                    int.TryParse(getUnitId(eml), out unitId);
                                }
                                isrector = false;
                                if (i_rector >= 0)
                                {
                                    eml = dr[i_rector].ToString().Trim();
                                    if (!Util.TryParseBool(eml, out isrector))
                                    {
                                        isrector = false;
                                    }
                                }
                                malefirst = defaultMale;
                                if (i_sx >= 0)
                                {
                                    sex = Util.AsText(dr[i_sx]).Trim();
                                    if (!string.IsNullOrWhiteSpace(sex))
                                    {
                                        malefirst = !(new string[] { "女", "female", "women", "woman", "girl" }.Contains(sex, StringComparer.OrdinalIgnoreCase));
                                    }
                                }
                                // Address, zip and phone again keep an empty cell as empty text
                                // whenever the column exists. Their defaults are used only for a
                                // missing column.
                                address = i_adr >= 0 ? dr[i_adr].ToString().Trim() : defaultAddress;
                                zip = i_zip >= 0 ? dr[i_zip].ToString().Trim() : defaultZip;

                                if (i_eml >= 0)
                                {
                                    email = Util.AsText(dr[i_eml]).Trim();
                                    if (string.IsNullOrEmpty(email))
                                    {
                                        email = defaultEmail;
                                    }
                                    else if (!Util.RegexValidate(Util.ValidateType.Email, email, null, true))
                                    {
                                        rptb.AppendLine("第" + (rowIndex + 2) + "行：邮箱无效");
                                        continue;
                                    }
                                }
                                else
                                {
                                    email = defaultEmail;
                                }
                                phone = i_phn >= 0 ? dr[i_phn].ToString().Trim() : defaultPhone;

                                // The question and answer follow the .xlsx rules: an empty
                                // question or a blank answer switches both to the defaults, and an
                                // asterisk-only answer rejects the row.
                                if (hasPwda)
                                {
                                    pwdq = Util.AsText(dr[i_pq]).Trim();
                                    pwda = dr[i_pa].ToString().Trim();
                                    if (string.IsNullOrEmpty(pwdq) || string.IsNullOrWhiteSpace(pwda))
                                    {
                                        pwdq = defaultq;
                                        pwda = defaulta;
                                    }
                                    else if (re.IsMatch(pwda))
                                    {
                                        rptb.AppendLine("第" + (rowIndex + 2) + "行：密码答案无效！");
                                        continue;
                                    }
                                }
                                else
                                {
                                    pwdq = defaultq;
                                    pwda = defaulta;
                                }

                                MembershipCreateStatus status;
                                try
                                {
                                    if (Membership.CreateUser(usr, password, email, pwdq, pwda, true, out status) != null)
                                    {

                                        parm_username.Value = usr;
                                        parm_unitid.Value = unitId;
                                        parm_isrector.Value = isrector;
                                        parm_sex.Value = malefirst;
                                        parm_phone.Value = phone ?? "";
                                        parm_address.Value = address ?? "";
                                        parm_zip.Value = zip ?? "";
                                        parm_realname.Value = realname ?? "";
                                        um = new UserMore();
                                        if (i_attr1 > -1)
                                        {
                                            um.Attr1 = dr[i_attr1].ToString().Trim();
                                        }
                                        if (i_attr2 > -1)
                                        {
                                            um.Attr2 = dr[i_attr2].ToString().Trim();
                                        }
                                        if (i_attr3 > -1)
                                        {
                                            um.Attr3 = Util.AsText(dr[i_attr3]).Trim();
                                        }
                                        parm_more.Value = Util.XmlSerialiaze(um);
                                        // A failed insert removes the account just created, before
                                        // the row is reported, so no account is left without its
                                        // UserExInfo row on this path.
                                        if (db.ExecuteNonQuery(cmd) < 1)
                                        {
                                            Membership.DeleteUser(usr);
                                            rptb.AppendLine("第" + (rowIndex + 2) + "行：写入用户信息失败！");
                                            continue;
                                        }
                                        n++;

                                        if (i_role >= 0)
                                        {
                                            roles = Util.AsText(dr[i_role]).Trim().Split(";；、 |".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                                            if (roles.Length > 0)
                                            {
                                                roles2 = roles;
                                                for (int i = 0; i < roles2.Length; i++)
                                                {
                                                    role = roles2[i];
                                                    if (!Roles.RoleExists(role)) { Roles.CreateRole(role); }
                                                }
                                                Roles.AddUserToRoles(usr, roles);
                                            }
                                        }
                                        else if (hasRole)
                                        {
                                            Roles.AddUserToRole(usr, Sys.DefaultRole);
                                        }
                                        // Reaching the limit ends the while loop and leaves the
                                        // reader's remaining rows unread. The using blocks then
                                        // close the reader and the connection.
                                        if (totUser + n >= remUser)
                                        {
                                            rptb.AppendLine("已达到用户数限制（" + remUser + "），不能导入更多用户！");
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        switch (status)
                                        {
                                            case MembershipCreateStatus.DuplicateUserName:
                                                rptb.AppendLine("第" + (rowIndex + 2) + "行：已存在该用户名。");
                                                break;
                                            case MembershipCreateStatus.DuplicateEmail:
                                                rptb.AppendLine("第" + (rowIndex + 2) + "行：电子邮件地址已被使用。");
                                                break;
                                            case MembershipCreateStatus.InvalidPassword:
                                                rptb.AppendLine("第" + (rowIndex + 2) + "行：无效的密码。");
                                                break;
                                            case MembershipCreateStatus.InvalidEmail:
                                                rptb.AppendLine("第" + (rowIndex + 2) + "行：无效的电子邮件地址。");
                                                break;
                                            case MembershipCreateStatus.InvalidUserName:
                                                rptb.AppendLine("第" + (rowIndex + 2) + "行：无效的用户名。");
                                                break;
                                            default:
                                                rptb.AppendLine("第" + (rowIndex + 2) + "行：" + status.ToString());
                                                break;
                                        }
                                    }
                                }
                                catch (Exception exp)
                                {
                                    rptb.AppendLine("第" + (rowIndex + 2) + "行：" + exp.Message);
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                //否则当作xml格式旧版本
                XmlDocument doc = new XmlDocument();
                // With no resolver set, Load does not fetch external resources the document refers
                // to, such as a DTD.
                doc.XmlResolver = null;
                XmlNodeList nodes, celss;
                Dictionary<string, int> cols;
                // Any failure while loading the file or locating the first Worksheet and its first
                // Row is rethrown as one exception naming the XML read error. That aborts the
                // whole import.
                try
                {
                    doc.Load(uploadedFile);
                    // Only the first Worksheet element is read. Its first Row is treated as the
                    // header, and every later Row is treated as data.
                    nodes = ((XmlElement)doc.GetElementsByTagName("Worksheet")[0]).GetElementsByTagName("Row");
                    // Despite its name, curRowIndex tracks the zero-based column of each header
                    // cell. ss:Index is 1-based and jumps over skipped cells, so a first cell
                    // followed by one with ss:Index="4" maps to columns 0 and 3; a cell without
                    // ss:Index takes the next column.
                    int curRowIndex = -1;
                    celss = ((XmlElement)nodes[0]).GetElementsByTagName("Cell");
                    cols = new Dictionary<string, int>(celss.Count, StringComparer.OrdinalIgnoreCase);
                    int newIndex;
                    foreach (XmlNode cell in celss)
                    {
                        XmlAttribute indexAttr = cell.Attributes["ss:Index"];
                        if (indexAttr != null && int.TryParse(indexAttr.Value, out newIndex))
                        {
                            curRowIndex = newIndex - 1;
                        }
                        else
                        {
                            curRowIndex++;
                        }
                        // Cells without content, blank headers and repeated headers still advance
                        // the column position but are not added. A repeated name therefore keeps
                        // its first column, and lookups in cols ignore case.
                        if (!cell.HasChildNodes) { continue; }
                        notUsed = cell.InnerText.Trim();
                        if (string.IsNullOrEmpty(notUsed) || cols.ContainsKey(notUsed)) { continue; }
                        cols.Add(notUsed, curRowIndex);
                    }
                }
                catch (Exception exp)
                {
                    throw new Exception("无效的Excel文件！在读取XML内容时出错：" + exp.Message);
                }

                // GetValue turns a header name into its column index, and a negative result is
                // treated as an absent column. The user-name column is the only mandatory one.
                int i_username = GetValue(cols, "用户名");
                if (i_username < 0) { throw new Exception("用于导入的Excel表中至少要有“用户名”列！"); }
                int i_realname = GetValue(cols, "真实姓名");
                int i_password = GetValue(cols, "密码");
                int i_sex = GetValue(cols, "性别");
                int i_email = GetValue(cols, "邮箱");
                int i_phone = GetValue(cols, "电话");
                int i_address = GetValue(cols, "地址");
                int i_zip = GetValue(cols, "邮编");
                int i_pwdq = GetValue(cols, "密码问题");
                int i_pwda = GetValue(cols, "密码答案");
                hasPwda = i_pwdq >= 0 && !(i_pwda < 0);
                if (!hasPwda)
                {
                    if (i_pwdq >= 0 || i_pwda >= 0)
                    {
                        throw new Exception("密码问题和答案必须都有或都没有！");
                    }
                }
                int i_unit = GetValue(cols, "机构");
                int i_rector = GetValue(cols, "是否负责人");
                int i_role = GetValue(cols, "角色");

                int i_attr1 = string.IsNullOrEmpty(Sys.UserAttrs.Attr1) ? -1 : GetValue(cols, Sys.UserAttrs.Attr1);
                int i_attr2 = string.IsNullOrEmpty(Sys.UserAttrs.Attr2) ? -1 : GetValue(cols, Sys.UserAttrs.Attr2);
                int i_attr3 = string.IsNullOrEmpty(Sys.UserAttrs.Attr3) ? -1 : GetValue(cols, Sys.UserAttrs.Attr3);

                // Data rows start at index 1 because nodes[0] is the header. i + 1 is therefore
                // the row number used in reports: node 1 is reported as row 2.
                for (int i = 1; i < nodes.Count; i++)
                {
                    username = null;
                    celss = ((XmlElement)nodes[i]).GetElementsByTagName("Cell");
                    // Cell text comes from ExcelHelper.getCellText by column index. An empty user
                    // name skips the row without a report line.
                    usr = ExcelHelper.getCellText(celss, i_username);
                    if (string.IsNullOrEmpty(usr))
                    {
                        continue;
                    }
                    if (!Users.IsValidName(usr))
                    {
                        username = "用户名无效（不能包含引号、逗号等特殊字符，长度不能超过200字符）！";
                    }
                    else if (reservedUserNames.Contains(usr, StringComparer.OrdinalIgnoreCase))
                    {
                        username = "不允许使用的用户名！";
                    }
                    if (!string.IsNullOrEmpty(username))
                    {
                        rptb.AppendLine("第" + (i + 1) + "行：" + username);
                        continue;
                    }
                    password = defaultpwd;
                    if (i_password >= 0)
                    {
                        password = ExcelHelper.getCellText(celss, i_password);
                        // An empty password cell falls back to the default password here too. The
                        // asterisk-only rule applies as in the other readers.
                        if (string.IsNullOrEmpty(password))
                        {
                            password = defaultpwd;
                        }
                        else if (re.IsMatch(password)) { username = "密码无效！"; }
                    }

                    realname = "";
                    if (i_realname >= 0)
                    {
                        realname = ExcelHelper.getCellText(celss, i_realname);
                        if (!string.IsNullOrEmpty(realname))
                        {
                            if (!IsValidName(realname))
                            {
                                username = "真实姓名无效（不能包含引号、逗号等特殊字符，长度不能超过200字符）！";
                            }
                            else if (ExistName(realname, null))
                            {
                                username = "真实姓名“" + realname + "”已被使用！";
                            }
                            else if (reservedUserNames.Contains(realname, StringComparer.OrdinalIgnoreCase)) { username = "不允许使用的真实姓名！"; }
                        }
                    }
                    // A required but missing real name gets the same generated "U" name as in the
                    // other readers.
                    if (required && string.IsNullOrEmpty(realname))
                    {
                        realname = "U" + Util.RanCode(5);
                    }


                    if (!string.IsNullOrEmpty(username))
                    {
                        rptb.AppendLine("第" + (i + 1) + "行：" + username);
                        continue;
                    }

                    unitId = 0;
                    if (i_unit >= 0)
                    {
                        eml = ExcelHelper.getCellText(celss, i_unit);
                        int.TryParse(getUnitId(eml), out unitId);
                    }
                    isrector = false;
                    if (i_rector >= 0)
                    {
                        eml = ExcelHelper.getCellText(celss, i_rector);
                        if (!Util.TryParseBool(eml, out isrector))
                        {
                            isrector = false;
                        }
                    }
                    malefirst = defaultMale;
                    if (i_sex >= 0)
                    {
                        sex = ExcelHelper.getCellText(celss, i_sex);
                        if (!string.IsNullOrEmpty(sex))
                        {
                            malefirst = !(new string[] { "女", "female", "women", "woman", "girl" }.Contains(sex, StringComparer.OrdinalIgnoreCase));
                        }
                    }
                    // Address, zip and phone read the cell whenever the column exists; the
                    // defaults fill in only for missing columns.
                    address = i_address >= 0 ? ExcelHelper.getCellText(celss, i_address) : defaultAddress;
                    zip = i_zip >= 0 ? ExcelHelper.getCellText(celss, i_zip) : defaultZip;

                    if (i_email >= 0)
                    {
                        email = ExcelHelper.getCellText(celss, i_email);
                        if (string.IsNullOrEmpty(email))
                        {
                            email = defaultEmail;
                        }
                        else if (!Util.RegexValidate(Util.ValidateType.Email, email, null, true))
                        {
                            rptb.AppendLine("第" + (i + 1) + "行：邮箱无效");
                            continue;
                        }
                    }
                    else
                    {
                        email = defaultEmail;
                    }
                    phone = i_phone >= 0 ? ExcelHelper.getCellText(celss, i_phone) : defaultPhone;

                    if (hasPwda)
                    {
                        pwdq = ExcelHelper.getCellText(celss, i_pwdq);
                        pwda = ExcelHelper.getCellText(celss, i_pwda);
                        // Both question and answer are tested with IsNullOrEmpty, so each must be
                        // non-empty to replace the defaults.
                        if (string.IsNullOrEmpty(pwdq) || string.IsNullOrEmpty(pwda))
                        {
                            pwdq = defaultq;
                            pwda = defaulta;
                        }
                        else if (re.IsMatch(pwda))
                        {
                            rptb.AppendLine("第" + (i + 1) + "行：密码答案无效！");
                            continue;
                        }
                    }
                    else
                    {
                        pwdq = defaultq;
                        pwda = defaulta;
                    }

                    MembershipCreateStatus status;
                    try
                    {
                        // Account creation, the UserExInfo insert and role assignment run in the
                        // same order as in the other readers, reusing the same command and
                        // parameters.
                        if (Membership.CreateUser(usr, password, email, pwdq, pwda, true, out status) != null)
                        {
                            parm_username.Value =  usr;
                            parm_unitid.Value = unitId;
                            parm_isrector.Value = isrector;
                            parm_sex.Value = malefirst;
                            parm_phone.Value = phone ?? "";
                            parm_address.Value = address ?? "";
                            parm_zip.Value = zip ?? "";
                            parm_realname.Value = realname ?? "";
                            um = new UserMore();
                            if (i_attr1 > -1)
                            {
                                um.Attr1 = ExcelHelper.getCellText(celss, i_attr1);
                            }
                            if (i_attr2 > -1)
                            {
                                um.Attr2 = ExcelHelper.getCellText(celss, i_attr2);
                            }
                            if (i_attr3 > -1)
                            {
                                um.Attr3 = ExcelHelper.getCellText(celss, i_attr3);
                            }
                            parm_more.Value = Util.XmlSerialiaze(um);
                            // An insert that affects no row deletes the new account again and
                            // reports the row, so n counts only paired records.
                            if (db.ExecuteNonQuery(cmd) < 1)
                            {
                                Membership.DeleteUser(usr);
                                rptb.AppendLine("第" + (i + 1) + "行：写入用户信息失败！");
                                continue;
                            }
                            n++;

                            if (i_role >= 0)
                            {
                                // The role cell is split on the same separators as in the other
                                // readers. The inner loop uses j because i is the row counter of
                                // the enclosing loop.
                                roles = (ExcelHelper.getCellText(celss, i_role)).Split(";；、 |".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                                if (roles.Length > 0)
                                {
                                    roles2 = roles;
                                    for (int j = 0; j < roles2.Length; j++)
                                    {
                                        role = roles2[j];
                                        if (!Roles.RoleExists(role)) { Roles.CreateRole(role); }
                                    }
                                    Roles.AddUserToRoles(usr, roles);
                                }
                            }
                            else if (hasRole)
                            {
                                Roles.AddUserToRole(usr, Sys.DefaultRole);
                            }
                            // Reaching the limit ends the loop over Row elements, so later rows
                            // are not examined.
                            if (totUser + n >= remUser)
                            {
                                rptb.AppendLine("已达到用户数限制（" + remUser + "），不能导入更多用户！");
                                break;
                            }
                        }
                        else
                        {
                            switch (status)
                            {
                                case MembershipCreateStatus.DuplicateUserName:
                                    rptb.AppendLine("第" + (i + 1) + "行：已存在该用户名。");
                                    break;
                                case MembershipCreateStatus.DuplicateEmail:
                                    rptb.AppendLine("第" + (i + 1) + "行：电子邮件地址已被使用。");
                                    break;
                                case MembershipCreateStatus.InvalidPassword:
                                    rptb.AppendLine("第" + (i + 1) + "行：无效的密码。");
                                    break;
                                case MembershipCreateStatus.InvalidEmail:
                                    rptb.AppendLine("第" + (i + 1) + "行：无效的电子邮件地址。");
                                    break;
                                case MembershipCreateStatus.InvalidUserName:
                                    rptb.AppendLine("第" + (i + 1) + "行：无效的用户名。");
                                    break;
                                default:
                                    rptb.AppendLine("第" + (i + 1) + "行：" + status.ToString());
                                    break;
                            }
                        }
                    }
                    catch (Exception exp)
                    {
                        // Exceptions from account creation, the insert or role assignment become
                        // the row's report line, and the loop moves on to the next row.
                        rptb.AppendLine("第" + (i + 1) + "行：" + exp.Message);
                    }
                }
            }

            // Comm.RefreshGlobalDs is called for "Users" once after the reader finishes, whichever
            // reader ran and even when n is 0.
            Comm.RefreshGlobalDs(new string[] { "Users" });
            // Whenever the method returns, msg carries the success count, including when some rows
            // were reported. The caller reads the count from msg and the problems from the
            // returned path.
            msg = "成功导入了" + n + "个用户！";
            if (rptb.Length>0)
            {
                // The report file goes under the application's Temp folder with a four-character
                // random suffix from Util.RanCode. A title line and a separator are inserted at
                // the start of the report before Util.Log writes it, and that same path is
                // returned.
                prnt = Sys.AppPath + "Temp\\Report_" + Util.RanCode(4) + ".txt";
                rptb.Insert(0, "导入用户操作报告：" + Environment.NewLine + "-----------------------------------"+Environment.NewLine);
                Util.Log(prnt, rptb.ToString());
                return prnt;
            }
            // null means no row produced a report line, which also covers a sheet where every row
            // lacked a user name.
            return null;
        }
    }
}
