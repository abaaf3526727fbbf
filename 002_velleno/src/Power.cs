/*
 * Reads and writes permission settings held in the in-memory tables of Comm.GlobalDs: role-wide
 * powers in the RolePower table and per-template powers in the TempletPower table. getRolePower
 * turns one role row into a RolePower, and getRolePowerForUser merges the rows of all of a user's
 * roles with logical OR. setRolePower checks the caller's rights before setPower writes a row
 * under Comm.objLock and then calls refreshPowers. The template methods select TempletPower rows
 * by template id or by role and map each row to a TempletPower. Values spliced into filter strings
 * pass through escapeFilterValue first.
 */
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Data;
using System.Web.Security;

namespace velleno
{
    public static partial class Power
    {
        /// <summary>
        /// Holds a reference to the TempletPower DataTable, fetched once by the static constructor.
        /// Row changes in that table are seen here, but a table put in its place in the dataset
        /// later would not be.
        /// </summary>
        private static readonly DataTable powerTb;

        static Power()
        {
            powerTb = Comm.GlobalDs.Tables["TempletPower"];
        }

        #region Role Power

        /// <summary>
        /// Maps one role row to a RolePower. A null, empty or anonymous role name is looked up as
        /// the anonymous role, unless Sys.DenyAnonymous is set, in which case the lookup is
        /// skipped. In that case, and for an unknown role name, the freshly constructed RolePower
        /// is returned unchanged.
        /// </summary>
        public static RolePower getRolePower(string roleName)
        {
            RolePower rp = new RolePower();
            if (roleName == "匿名用户" || string.IsNullOrEmpty(roleName))
            {
                if (Sys.DenyAnonymous)
                    return rp;
                roleName = "匿名用户";
            }
            // Rows.Find searches by primary key, so the RolePower table must be keyed by role
            // name; without a primary key Find throws.
            DataRow dr = Comm.GlobalDs.Tables["RolePower"].Rows.Find(roleName);
            if (dr != null)
            {
                rp.SysAdmin = (bool)dr["SysAdmin"];
                // A SysAdmin row short-circuits: every flag becomes true and ReadLevel becomes
                // int.MaxValue, whatever the other columns hold. Only this branch assigns
                // DownloadPower and AiPower; for other roles they keep what new RolePower() gives
                // them.
                if (rp.SysAdmin)
                {
                    rp.EnCreatTemplet = true;
                    rp.UserAdmin = true;
                    rp.OrderAdmin = true;
                    rp.InfoPower.AllowAdmin = true;
                    rp.InfoPower.AllowComment = true;
                    rp.InfoPower.AllowPublish = true;
                    rp.InfoPower.AllowRead = true;
                    rp.InfoPower.ReadLevel = int.MaxValue;
                    rp.SmsPower.AllowSend = true;
                    rp.SmsPower.AllowBatchSend = true;
                    rp.SmsPower.AllowReceive = true;
                    rp.MsgPower.AllowSend = true;
                    rp.MsgPower.AllowBatchSend = true;
                    rp.MailPower.AllowSend = true;
                    rp.MailPower.AllowBatchSend = true;
                    rp.WeixinPower.AllowSend = true;
                    rp.WeixinPower.AllowBatchSend = true;
                    rp.FeishuPower.AllowSend = true;
                    rp.FeishuPower.AllowBatchSend = true;
                    rp.DownloadPower = new DownloadPower { Attach = true, DirFiles = true };
                    rp.AiPower = new AiPower { AiDesign = true, AiLayout = true, ArtHelper = true, AiChat = true };
                    return rp;
                }
                else
                {
                    rp.EnCreatTemplet = (bool)dr["EnCreatTemplet"];
                    rp.UserAdmin = (bool)dr["UserAdmin"];
                }
                rp.OrderAdmin = (bool)dr["OrderAdmin"];
                rp.InfoPower.AllowPublish = (bool)dr["Info_AllowPublish"];
                // The assignment inside the condition stores Info_AllowRead and tests it in one
                // step. Without read access, the admin and comment flags are forced false and
                // ReadLevel becomes -1; getRolePowerForUser relies on AllowRead to skip such
                // levels.
                if (rp.InfoPower.AllowRead = (bool)dr["Info_AllowRead"])
                {
                    rp.InfoPower.AllowAdmin = (bool)dr["Info_AllowAdmin"];
                    rp.InfoPower.AllowComment = (bool)dr["Info_AllowComment"];
                    rp.InfoPower.ReadLevel = (int)dr["Info_ReadLevel"];
                }
                else
                {
                    rp.InfoPower.AllowAdmin = false;
                    rp.InfoPower.AllowComment = false;
                    rp.InfoPower.ReadLevel = -1;
                }


                rp.SmsPower.AllowSend = (bool)dr["Sms_AllowSend"];
                // SMS batch sending is granted only together with plain SMS sending, so
                // Sms_AllowSend false with Sms_AllowBatchSend true yields false. The other
                // channels copy both columns as stored.
                rp.SmsPower.AllowBatchSend = rp.SmsPower.AllowSend && (bool)dr["Sms_AllowBatchSend"];
                rp.SmsPower.AllowReceive = (bool)dr["Sms_AllowReceive"];
                rp.MsgPower.AllowSend = (bool)dr["Msg_AllowSend"];
                rp.MsgPower.AllowBatchSend = (bool)dr["Msg_AllowBatchSend"];
                rp.MailPower.AllowSend = (bool)dr["Mail_AllowSend"];
                rp.MailPower.AllowBatchSend = (bool)dr["Mail_AllowBatchSend"];
                rp.WeixinPower.AllowSend = (bool)dr["Wx_AllowSend"];
                rp.WeixinPower.AllowBatchSend = (bool)dr["Wx_AllowBatchSend"];

                rp.FeishuPower.AllowSend = (bool)dr["Fs_AllowSend"];
                rp.FeishuPower.AllowBatchSend = (bool)dr["Fs_AllowBatchSend"];

            }
            return rp;
        }
        // Obtain power of current user.
        public static RolePower getRolePower()
        {
            // Takes the RolePower from getUserPowerContext, whereas getFreshRolePower recomputes
            // it from the role tables on each call.
            return getUserPowerContext().RolePower;
        }

        // 获取最新的组权限。
        public static RolePower getFreshRolePower()
        {
            // A blank or whitespace user name is treated as anonymous, so Sys.DenyAnonymous
            // decides whether it gets any power.
            string name = Util.getUserName();
            if(string.IsNullOrWhiteSpace(name))
                return getRolePower("匿名用户");
            return getRolePowerForUser(name);
        }
        /// <summary>
        /// myrp is the caller's own power. Two guards run before the write. First, a caller without
        /// SysAdmin may not change a role's SysAdmin flag. Second, when the current user belongs to
        /// roleName and rp clears SysAdmin, the change goes through only if some other SysAdmin
        /// role has at least one member. This second check runs whether or not roleName had
        /// SysAdmin before.
        /// </summary>
        public static void setRolePower(string roleName, RolePower rp, RolePower myrp)
        {
            //只有系统管理员可以改变角色的系统管理权限
            if (!myrp.SysAdmin && getRolePower(roleName).SysAdmin != rp.SysAdmin)
                throw new Exception("你没有权限改变角色的系统管理权限！");
            if (Util.IsInRoles(Util.getUserName(), roleName) && !rp.SysAdmin)
            {
                //不能取消自已的系统管理权限
                bool result = false;
                string[] roles = Roles.GetAllRoles();
                for (int i = 0; i < roles.Length; ++i )
                {
                    string role = roles[i];
                    if (role != roleName)
                    {
                        //判断系统中有没其他系统管理权限的组
                        if (getRolePower(role).SysAdmin && Roles.GetUsersInRole(role).Length > 0)
                        {
                            result = true;
                            break;
                        }
                    }
                }

                if (result)
                {
                    setPower(roleName, rp);
                }
                else
                {
                    throw new Exception("角色\"" + roleName + "\"是当前系统中唯一具有系统管理权的角色，不允许取消其系统管理权限！");
                }
            }
            else
            {
                setPower(roleName, rp);
            }
        }
        /// <summary>
        /// Checks whether the user can see at least one template, either through a visible
        /// TempletPower row for any of the roles or through a template with null PowerAs last
        /// changed by the user. A null or empty roles array returns false before either check.
        /// </summary>
        public static bool HasAnyTemplet(string user, string[] roles)
        {
            if (roles == null || roles.Length == 0)
                return false;
            // Each role is escaped and the list is joined with ',' inside the quotes, so roles a
            // and b'c produce Role in ('a','b''c'). The count aggregate comes back as a boxed
            // Int32, which the cast unboxes.
            if ((int)powerTb.Compute("count(TempletID)", "Visible = " + Comm.DbTrue + " and Role in ('" + Util.ListToString(Array.ConvertAll(roles, escapeFilterValue), "','", false) + "')") > 0)
                return true;
            //可以看到一些公开的表单， 或者曾经由自已创建的表单。
            return (int)Templets.Table.Compute("count(ID)", "PowerAs is null and LastMender = '" + escapeFilterValue(user) + "'") > 0;
        }
        /// <summary>
        /// Writes rp into the role's row, creating the row if none exists. It performs no
        /// permission checks of its own; setRolePower is the checked entry point.
        /// </summary>
        public static void setPower(string roleName, RolePower rp)
        {
            DataTable RoleTb = Comm.GlobalDs.Tables["RolePower"];
            // Find runs under the lock, so the row lookup and the insert are one atomic step.
            // Rows are changed under the shared lock, so concurrent writers do not interleave
            // fields of the same row.
            lock (Comm.objLock)
            {
                DataRow dr = RoleTb.Rows.Find(roleName);
                bool addFlag = false;
                if (dr == null)
                {
                    dr = RoleTb.NewRow();
                    addFlag = true;
                }
                dr["Role"] = roleName;
                dr["SysAdmin"] = rp.SysAdmin;
                dr["EnCreatTemplet"] = rp.EnCreatTemplet;

                dr["UserAdmin"] = rp.UserAdmin;
                dr["OrderAdmin"] = rp.OrderAdmin;

                dr["Info_AllowRead"] = rp.InfoPower.AllowRead;
                // In the default unchecked context the cast keeps only the low eight bits: 300
                // becomes 44, and both int.MaxValue (the SysAdmin level) and -1 (no read access)
                // become 255.
                dr["Info_ReadLevel"] = (byte)rp.InfoPower.ReadLevel;
                dr["Info_AllowComment"] = rp.InfoPower.AllowComment;
                dr["Info_AllowAdmin"] = rp.InfoPower.AllowAdmin;
                dr["Info_AllowPublish"] = rp.InfoPower.AllowPublish;

                dr["Sms_AllowSend"] = rp.SmsPower.AllowSend;
                dr["Sms_AllowBatchSend"] = rp.SmsPower.AllowBatchSend;
                dr["Sms_AllowReceive"] = rp.SmsPower.AllowReceive;
                dr["Msg_AllowSend"] = rp.MsgPower.AllowSend;
                dr["Msg_AllowBatchSend"] = rp.MsgPower.AllowBatchSend;
                dr["Mail_AllowSend"] = rp.MailPower.AllowSend;
                dr["Mail_AllowBatchSend"] = rp.MailPower.AllowBatchSend;
                dr["Wx_AllowSend"] = rp.WeixinPower.AllowSend;
                dr["Wx_AllowBatchSend"] = rp.WeixinPower.AllowBatchSend;

                dr["Fs_AllowSend"] = rp.FeishuPower.AllowSend;
                dr["Fs_AllowBatchSend"] = rp.FeishuPower.AllowBatchSend;

                if (addFlag)
                    RoleTb.Rows.Add(dr);
            }
            // Called after the lock is released, with the name of the table just changed.
            refreshPowers("RolePower");
        }
        /// <summary>
        /// Combines the powers of every role the user holds. The user named by
        /// Sys.Identity.UserName gets full power without any role lookup. For anyone else, each
        /// flag ends true if any role grants it. A user with no roles gets a fresh RolePower
        /// unchanged, and membership in one SysAdmin role makes every flag true.
        /// </summary>
        public static RolePower getRolePowerForUser(string userName)
        {
            if (userName == Sys.Identity.UserName)
            {
                return new RolePower
                {
                    SysAdmin = true,
                    EnCreatTemplet = true,
                    UserAdmin = true,
                    OrderAdmin = true,

                    InfoPower = { AllowAdmin = true, AllowComment = true, AllowPublish = true, AllowRead = true, ReadLevel = int.MaxValue },
                    SmsPower = { AllowSend = true, AllowBatchSend = true, AllowReceive = true },
                    MsgPower = { AllowSend = true, AllowBatchSend = true },
                    MailPower = { AllowSend = true, AllowBatchSend = true },
                    WeixinPower = { AllowSend = true, AllowBatchSend = true },
                    FeishuPower = { AllowSend = true, AllowBatchSend = true },
                    DownloadPower = new DownloadPower { Attach = true, DirFiles = true },
                    AiPower = new AiPower { AiDesign = true, AiLayout = true, ArtHelper = true, AiChat = true },
                };
            }
            RolePower rp = new RolePower();
            string[] roles = Roles.GetRolesForUser(userName);
            for (int i = 0; i < roles.Length; ++i)
            {
                RolePower temp = getRolePower(roles[i]);
                rp.SysAdmin |= temp.SysAdmin;
                rp.EnCreatTemplet |= temp.EnCreatTemplet;
                // The form a |= a || b gives the same value as a |= b, so the flag is the OR over
                // all roles seen so far.
                rp.UserAdmin |= rp.UserAdmin || temp.UserAdmin;
                rp.OrderAdmin |= rp.OrderAdmin || temp.OrderAdmin;

                rp.InfoPower.AllowAdmin |= rp.InfoPower.AllowAdmin || temp.InfoPower.AllowAdmin;
                rp.InfoPower.AllowComment |= rp.InfoPower.AllowComment || temp.InfoPower.AllowComment;
                rp.InfoPower.AllowPublish |= rp.InfoPower.AllowPublish || temp.InfoPower.AllowPublish;

                rp.InfoPower.AllowRead |= rp.InfoPower.AllowRead || temp.InfoPower.AllowRead;
                // ReadLevel takes the highest level among roles that allow reading; roles without
                // read access carry -1 and are skipped. Example: readable levels 3 and 7 give 7.
                if (temp.InfoPower.AllowRead && temp.InfoPower.ReadLevel > rp.InfoPower.ReadLevel)
                    rp.InfoPower.ReadLevel = temp.InfoPower.ReadLevel;

                rp.SmsPower.AllowSend |= rp.SmsPower.AllowSend || temp.SmsPower.AllowSend;
                rp.SmsPower.AllowBatchSend |= rp.SmsPower.AllowBatchSend || temp.SmsPower.AllowBatchSend;
                rp.SmsPower.AllowReceive |= rp.SmsPower.AllowReceive || temp.SmsPower.AllowReceive;
                rp.MsgPower.AllowSend |= rp.MsgPower.AllowSend || temp.MsgPower.AllowSend;
                rp.MsgPower.AllowBatchSend |= rp.MsgPower.AllowBatchSend || temp.MsgPower.AllowBatchSend;
                rp.MailPower.AllowSend |= rp.MailPower.AllowSend || temp.MailPower.AllowSend;
                rp.MailPower.AllowBatchSend |= rp.MailPower.AllowBatchSend || temp.MailPower.AllowBatchSend;
                rp.WeixinPower.AllowSend |= rp.WeixinPower.AllowSend || temp.WeixinPower.AllowSend;
                rp.WeixinPower.AllowBatchSend |= rp.WeixinPower.AllowBatchSend || temp.WeixinPower.AllowBatchSend;

                rp.FeishuPower.AllowSend |= rp.FeishuPower.AllowSend || temp.FeishuPower.AllowSend;
                rp.FeishuPower.AllowBatchSend |= rp.FeishuPower.AllowBatchSend || temp.FeishuPower.AllowBatchSend;
                // DownloadPower and AiPower are rebuilt as new objects on each pass, ORing each
                // field of the merged value with the role's value.
                DownloadPower d = rp.DownloadPower, td = temp.DownloadPower;
                rp.DownloadPower = new DownloadPower { Attach = d.Attach || td.Attach, DirFiles = d.DirFiles || td.DirFiles };
                AiPower a = rp.AiPower, ta = temp.AiPower;
                rp.AiPower = new AiPower { AiDesign = a.AiDesign || ta.AiDesign, AiLayout = a.AiLayout || ta.AiLayout, ArtHelper = a.ArtHelper || ta.ArtHelper, AiChat = a.AiChat || ta.AiChat };
            }
            return rp;
        }
        #endregion

        #region Templet Power

        /// <summary>
        /// Maps each role that has a row for template tid to its TempletPower. A second row for the
        /// same role makes Dictionary.Add throw ArgumentException.
        /// </summary>
        public static Dictionary<string, TempletPower> getTempletPowers(int tid)
        {
            Dictionary<string, TempletPower> rt = new Dictionary<string, TempletPower>();
            DataRow[] drs = powerTb.Select("TempletID = " + tid);
            foreach (DataRow dr in drs)
            {
                rt.Add((string)dr["Role"], getTempletPower(dr));
            }
            return rt;
        }

        /// <summary>
        /// Maps each template id to the role's TempletPower on that template. A duplicate template
        /// id makes Add throw.
        /// </summary>
        public static Dictionary<int, TempletPower> getTempletPowers(string role)
        {
            Dictionary<int, TempletPower> rt = new Dictionary<int, TempletPower>();
            DataRow[] drs = powerTb.Select("Role = '" + escapeFilterValue(role) + "'");
            foreach (DataRow dr in drs)
            {
                rt.Add((int)dr["TempletID"], getTempletPower(dr));
            }
            return rt;
        }

        /// <summary>
        /// Builds a TempletPower from one row. Read settings, comment rights and visibility are
        /// read at every level, while the Power byte decides which write-related columns are
        /// consulted.
        /// </summary>
        private static TempletPower getTempletPower(DataRow dr)
        {
            TempletPower tp = new TempletPower();
            tp.MainPower = (OperatePower)(byte)dr["Power"];
            tp.ReadPower = (int)dr["ReadPower"];
            // A deserialized read filter, when present, becomes a one-element ReadConditions list;
            // otherwise ReadConditions keeps its constructed value.
            Filter f = Util.XmlDeserialize<Filter>(dr["ReadCondition"] as string);
            if (f != null)
                tp.ReadConditions = new List<Filter>(new Filter[] { f });
            tp.Comment = new CommentPower
            {
                Read = (bool)dr["ReadComment"],
                Write = (bool)dr["WriteComment"],
                Admin = (bool)dr["AdminComment"],
            };
            tp.VisibleToOther = (bool)dr["Visible"];
            switch (tp.MainPower)
            {
                case OperatePower.Write:
                    // Write access takes the add, other-users'-records and field-level settings
                    // from the row. When not all fields are writable, WritableFields is a
                    // '|'-separated id list, so "3|8|12" becomes [3, 8, 12]. int.Parse throws on
                    // any part that is not a number.
                    tp.AdminMadeByOther = (bool)dr["AdminMadeByOther"];
                    tp.AllowAdd = (bool)dr["AllowAdd"];
                    tp.WritableAllFields = (bool)dr["WritableAllFields"];
                    if (!tp.WritableAllFields)
                        tp.WritableFieldIds = Util.SplitToList(Util.AsText(dr["WritableFields"]), new char[] { '|' }, false).ConvertAll(id => int.Parse(id));
                    f = Util.XmlDeserialize<Filter>(dr["EditCondition"] as string);
                    if (f != null)
                        tp.EditConditions = new List<Filter>(new Filter[] { f });
                    break;
                // All grants every edit right without reading those columns; WritableFieldIds and
                // EditConditions keep their constructed values.
                case OperatePower.All:
                    tp.AllowAdd = true;
                    tp.AdminMadeByOther = true;
                    tp.WritableAllFields = true;
                    break;
                // Any other level, including byte values with no named member, is treated as
                // read-only with an empty writable field list.
                default: // 只许读的情况
                    tp.AllowAdd = false;
                    tp.AdminMadeByOther = false;
                    tp.WritableAllFields = false;
                    tp.WritableFieldIds = new List<int>();
                    break;
            }
            return tp;
        }

        /// <summary>
        /// Doubles single quotes so the value stays inside a quoted DataTable filter literal,
        /// turning it's into it''s. Null comes back as null, and string concatenation turns that
        /// into nothing, so the filter compares against ''.
        /// </summary>
        private static string escapeFilterValue(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        #endregion
    }
}
