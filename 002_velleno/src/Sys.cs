/*
 * Loads system-wide settings once, in the static constructor, and holds them in static members
 * that the rest of the application reads. It opens the default Enterprise Library database, reads
 * environment flags from HttpRuntime and appSettings, then reads the binary row keyed 'Vars'
 * through getVars and copies its values onto the static properties. Runtime edits to those
 * properties only reach the database when Save rebuilds an EnvironmentVars from them and
 * overwrites that row. AI settings are kept apart in the 'Ai' row and written through SaveBinVar,
 * which updates and falls back to insert. If the constructor throws, Sys cannot be used in that
 * app domain.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data.Common;
using System.Data;
using System.IO;
using System.Linq;
using System.Web;
using velleno.Model;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    public static partial class Sys
    {
        /// <summary>
        /// One Database instance shared by every member. It is created first in the constructor
        /// because DatabaseType, getVars and the Ai load all read through it.
        /// </summary>
        public static readonly Database db;

        public static readonly string AppPath;
        /// <summary>
        /// Always lower case, with exactly one trailing slash. For example, "/App/" becomes
        /// "/app/", and the site root "/" trims to "" and becomes "/".
        /// </summary>
        public static readonly string VirtualPath;
        /// <summary>
        /// True only when appSetting HideCR equals "True" in any case. A missing key gives false.
        /// </summary>
        public static readonly bool HideCopyright;
        /// <summary>
        /// On by default: only the value "False" (any case) for CachePageState turns it off, so a
        /// missing key gives true.
        /// </summary>
        public static readonly bool CacheViewState;
        public static readonly DatabaseType DatabaseType;
        public static readonly bool IsAccess;
        /// <summary>
        /// Evaluated once, against the request that triggered type initialization. Later requests
        /// to other URLs do not change it, and it is false if Sys is first touched outside a
        /// request.
        /// </summary>
        public static readonly bool IsDemo;
        /// <summary>
        /// True when the source file default.aspx.cs sits in the application root.
        /// </summary>
        public static readonly bool IsDeveloping;

        /// <summary>
        /// The order matters: db must exist before DatabaseType and getVars, and AppPath before the
        /// file checks that build paths from it.
        /// </summary>
        static Sys()
        {
            db = new DatabaseProviderFactory().CreateDefault();

            // Computed once from the provider of db; IsAccess and the saved settings both use it.
            DatabaseType = DbHelper.getDatabaseType(db);
            IsAccess = DatabaseType == DatabaseType.Access;

            AppPath = HttpRuntime.AppDomainAppPath;
            VirtualPath = HttpRuntime.AppDomainAppVirtualPath.TrimEnd('/').ToLower() + "/";
            HideCopyright = "True".Equals(ConfigurationManager.AppSettings["HideCR"], StringComparison.OrdinalIgnoreCase);
            CacheViewState = !"False".Equals(ConfigurationManager.AppSettings["CachePageState"], StringComparison.OrdinalIgnoreCase);

            IsDemo = HttpContext.Current != null && System.Text.RegularExpressions.Regex.IsMatch(HttpContext.Current.Request.Url.AbsoluteUri, @"(vendor\.example|vendor-cq\.example)/demo", System.Text.RegularExpressions.RegexOptions.IgnoreCase);

            IsDeveloping = System.IO.File.Exists(AppPath + "default.aspx.cs");

            // Identity is static readonly, so this is the only place it can be assigned.
            Identity = new Identity(0, "System", "系统", 0, false, null);

            StartAt = DateTime.Now;

            // BuildAt comes from the last write time of the DAL assembly in bin. If the file is
            // absent it falls back to the current time, which then matches StartAt closely.
            var x = new FileInfo(AppPath + "bin\\velleno.DAL.dll");
            BuildAt = x.Exists ? x.LastWriteTime : DateTime.Now;

            // getVars has already filled defaults for empty names and null sub-objects, so the
            // copies below receive non-null objects for those members.
            var vars = getVars();

            // Each value copied here must also appear in Save's initializer, or edits to it are
            // lost when settings are saved.
            LicenseType = vars.LicenseType;
            RegCode = vars.RegCode;
            RegTime = vars.RegTime;
            ConsistencyPlan = vars.ConsistencyPlan;
            AllowPopHelp = vars.AllowPopHelp;
            OrgName = vars.OrgName;
            SysName = vars.SysName;
            RootDirName = vars.RootDirName;
            DataCenterText = vars.DataCenterText;
            InfoCenterText = vars.InfoCenterText;
            TransCenterText = vars.TransCenterText;
            InfoType = vars.InfoType;
            InfoCategory = vars.InfoCategory;
            InfoAudit = vars.InfoAudit;
            AllowAdminCommentOwn = vars.AllowAdminCommentOwn;
            AllowAuthorDelComment = vars.AllowAuthorDelComment;
            LoginMode = vars.LoginMode;
            LoginLayout = vars.LoginLayout;
            DenyAnonymous = vars.DenyAnonymous;
            UseLoginVerifyCode = vars.UseLoginVerifyCode;
            WeixinLogin = vars.WeixinLogin;
            FeishuLogin = vars.FeishuLogin;
            SmsLogin = vars.SmsLogin;
            EnableUserReg = vars.EnableUserReg;
            LoginRepeatable = vars.LoginRepeatable;
            AllowChangeRealNameBySelf = vars.AllowChangeRealNameBySelf;
            DefaultRole = vars.DefaultRole;
            VisitLimit = vars.VisitLimit;
            EnableEShop = vars.EnableEShop;
            EnableMessage = vars.EnableMessage;
            SmsSetting = vars.SmsSetting;
            Weixin = vars.Weixin;
            Feishu = vars.Feishu;
            EditorMode = vars.EditorMode;
            EditorFileViewable = vars.EditorFileViewable;
            EnFavorites = vars.EnFavorites;
            MaxFileSize = vars.MaxFileSize;
            PhotoLimit = vars.PhotoLimit;
            InnerLinkToSelf = vars.InnerLinkToSelf;
            EnabledUserFields = vars.EnabledUserFields;
            UserAttrs = vars.UserAttrs;
            InitUserData = vars.InitUserData;
            SmtpInfo = vars.SmtpInfo;
            EShopSetting = vars.EShopSetting;
            EmailNotifyOnError = vars.EmailNotifyOnError;
            EnPasswordRecovery = vars.EnPasswordRecovery;
            EnDirPower = vars.EnDirPower;
            PasswordRecoveryMailTemplet = vars.PasswordRecoveryMailTemplet;
            UploadAllowedExtensions = vars.UploadAllowedExtensions;
            // Goes through the validating setter, so a stored invalid address makes the static
            // constructor throw.
            Email_NotifyOnError = vars.Email_NotifyOnError;
            TempletOrders = vars.TempletOrders;
            DirOrders = vars.DirOrders;
            WorkFlow = vars.WorkFlow;
            EnOperaLog = vars.EnOperaLog;
            AutoBackup = vars.AutoBackup;
            SidebarChangable = vars.SidebarChangable;
            SideStyle = vars.SideStyle;
            HomeChangable = vars.HomeChangable;
            Introduction = vars.Introduction;
            DesignProtector = vars.DesignProtector;
            PublicUrls = vars.PublicUrls;
            InternetUrl = vars.InternetUrl;
            TopIcons = vars.TopIcons;
            TopBg = vars.TopBg;
            TopIconStyle = vars.TopIconStyle;
            Hotline = vars.Hotline;
            Api = vars.Api;

            // Read from its own 'Ai' row, not from the 'Vars' object. When the query yields
            // nothing that deserializes, a new AI with its defaults is used.
            Ai = Util.BinDeserialize<AI>(db.ExecuteScalar(CommandType.Text, "select BinValue from Vars where [Key] = 'Ai'")) ?? new AI();
        }

        /// <summary>
        /// AI 设置，单独保存在 Vars 的 Ai 行
        /// </summary>
        public static AI Ai { get; private set; }

        /// <summary>
        /// 保存 AI 设置
        /// </summary>
        public static void Save(this AI ai)
        {
            // Extension method, called as ai.Save(). Only the stored row changes; the Ai property
            // keeps the object it already holds. The remark is used only if the row must be
            // created.
            SaveBinVar("Ai", Util.BinSerialiaze(ai), "AI设置");
        }

        /// <summary>
        /// Upsert by key. The update runs first; if it reports no affected rows, a new row is
        /// inserted with the remark. An existing row therefore keeps its old Remark.
        /// </summary>
        static void SaveBinVar(string key, byte[] value, string remark)
        {
            using (DbCommand cmd = db.GetSqlStringCommand("update Vars set BinValue = @BinValue where [Key] = @Key"))
            {
                db.AddInParameter(cmd, "BinValue", DbType.Binary, value);
                db.AddInParameter(cmd, "Key", DbType.String, key);
                // Returning here skips the insert; the using block disposes the command before the
                // return.
                if (db.ExecuteNonQuery(cmd) > 0) return;
            }
            using (DbCommand cmd = db.GetSqlStringCommand("insert into Vars ([Key], BinValue, Remark) values (@Key, @BinValue, @Remark)"))
            {
                db.AddInParameter(cmd, "Key", DbType.String, key);
                db.AddInParameter(cmd, "BinValue", DbType.Binary, value);
                db.AddInParameter(cmd, "Remark", DbType.String, remark);
                db.ExecuteNonQuery(cmd);
            }
        }

        /// <summary>
        /// Vars 表中一项设置的文本值，没有时为 null
        /// </summary>
        public static string GetSetting(string key)
        {
            // Reads the Remark column, not BinValue. The as-cast returns null both when no row
            // matches and when the column holds DBNull.
            using (DbCommand cmd = db.GetSqlStringCommand("select Remark from Vars where [Key] = @Key"))
            {
                db.AddInParameter(cmd, "Key", DbType.String, key);
                return db.ExecuteScalar(cmd) as string;
            }
        }

        /// <summary>
        /// 服务器当前时间
        /// </summary>
        public static DateTime Now { get { return DateTime.Now; } }
        /// <summary>
        /// Same value as Now, exposed under a second name.
        /// </summary>
        public static DateTime serverTime { get { return DateTime.Now; } }

        /// <summary>
        /// 未知的值：数据尚不能确定时写入，存为空
        /// </summary>
        public static readonly object Unknown = DBNull.Value;

        /// <summary>
        /// 导入时推断列类型所用的正则
        /// </summary>
        public static readonly Dictionary<Util.ValidateType, string> expValidates = new Dictionary<Util.ValidateType, string>
        {
            { Util.ValidateType.时间, @"^\d{4}[-/.年]\d{1,2}[-/.月]\d{1,2}日?(\s+\d{1,2}:\d{1,2}(:\d{1,2})?)?$" },
            { Util.ValidateType.整数, @"^[+-]?\d+$" },
            { Util.ValidateType.MobilePhone, @"^(\+?86)?1[3-9]\d{9}$" },
        };

        /// <summary>
        /// 各模板的后台处理进度
        /// </summary>
        public static readonly ProcessRegistry Procedurator = new ProcessRegistry();

        /// <summary>
        /// Keeps one ProcessInfo per template id for the life of the app domain. Entries are never
        /// removed, so every later Seek for the same id returns the same object.
        /// </summary>
        public sealed class ProcessRegistry
        {
            readonly System.Collections.Concurrent.ConcurrentDictionary<int, velleno.Model.ProcessInfo> items = new System.Collections.Concurrent.ConcurrentDictionary<int, velleno.Model.ProcessInfo>();

            /// <summary>
            /// 模板的处理进度，首次查找时建立：报告结转，不限次数
            /// </summary>
            public velleno.Model.ProcessInfo Seek(int tid)
            {
                // GetOrAdd is atomic for storage. Under contention the factory may run more than
                // once, but only one ProcessInfo is kept and returned to all callers. New entries
                // start with Report set to true.
                return items.GetOrAdd(tid, id => new velleno.Model.ProcessInfo { Report = true });
            }
        }

        /// <summary>
        /// 不支持 Oracle 数据库
        /// </summary>
        public static bool Oracle { get { return false; } }

        /// <summary>
        /// 当前登录用户名
        /// </summary>
        public static string LogonUser { get { return Util.getCurrentUserName(); } }

        public static string CompanyName { get { return OrgName; } }
        /// <summary>
        /// Unlike CompanyName, this never returns null: a null OrgName gives "".
        /// </summary>
        public static string DomainContent() { return OrgName ?? ""; }
        public static bool MessageEnabled { get { return EnableMessage; } }
        /// <summary>
        /// 用户字段设置已加载
        /// </summary>
        public static bool UserFieldsEnabled { get { return EnabledUserFields != null; } }

        /// <summary>
        /// 名称排序用的中文区域
        /// </summary>
        public static readonly System.Globalization.CultureInfo CollationCultureInfo = System.Globalization.CultureInfo.GetCultureInfo("zh-CN");

        /// <summary>
        /// Delegates to Fields.getDbtype; the mapping lives there.
        /// </summary>
        public static DbType getDbType(Field f) { return Fields.getDbtype(f); }
        public static int GetTempletId(Field f) { return f.TempletID; }

        /// <summary>
        /// 保存新用户的初始数据
        /// </summary>
        public static void SaveInitUserData() { Save(); }

        /// <summary>
        /// The properties below are seeded from the stored settings in the constructor. Setting one
        /// changes only memory until Save is called.
        /// </summary>
        public static RightType LicenseType { get; set; }
        public static string RegCode { get; set; }
        public static DateTime RegTime { get; set; }
        public static DateTime? ConsistencyPlan { get; set; }
        /// <summary>
        /// Fixed string that Save writes into the stored settings on every save.
        /// </summary>
        public static string Version { get { return "28"; } }
        public static bool AllowPopHelp { get; set; }

        public static string OrgName { get; set; }
        public static string SysName { get; set; }
        public static string RootDirName { get; set; }
        public static string DataCenterText { get; set; }
        public static string InfoCenterText { get; set; }
        public static string TransCenterText { get; set; }
        public static string InfoType { get; set; }
        public static string InfoCategory { get; set; }
        public static InfoAudit InfoAudit { get; set; }
        public static bool AllowAdminCommentOwn { get; set; }
        public static bool AllowAuthorDelComment { get; set; }

        public static LoginMode LoginMode { get; set; }
        public static LoginLayout LoginLayout { get; set; }
        public static bool DenyAnonymous { get; set; }
        public static bool UseLoginVerifyCode { get; set; }
        public static bool WeixinLogin { get; set; }
        public static bool FeishuLogin { get; set; }
        public static bool SmsLogin { get; set; }
        public static bool EnableUserReg { get; set; }
        public static bool LoginRepeatable { get; set; }
        public static bool AllowChangeRealNameBySelf { get; set; }
        public static string DefaultRole { get; set; }
        public static VisitLimit VisitLimit { get; set; }

        public static bool EnableEShop { get; set; }
        public static bool EnableMessage { get; set; }
        public static SmsSetting SmsSetting { get; set; }
        public static Weixin Weixin { get; set; }
        public static Feishu Feishu { get; set; }
        public static Hotline Hotline { get; set; }
        public static Api Api { get; set; }

        public static EditorMode EditorMode { get; set; }
        public static bool EditorFileViewable { get; set; }
        public static bool EnFavorites { get; set; }
        /// <summary>
        /// Copied from the stored settings as-is; no range check is applied here.
        /// </summary>
        public static int MaxFileSize { get; set; }
        public static int PhotoLimit { get; set; }
        public static bool InnerLinkToSelf { get; set; }
        public static Dictionary<UserFields, bool> EnabledUserFields { get; set; }
        public static UserAttrs UserAttrs { get; set; }
        public static Dictionary<UserFields, string> InitUserData { get; set; }
        public static SmtpInfo SmtpInfo { get; set; }
        public static eShopSetting EShopSetting { get; set; }
        public static bool EmailNotifyOnError { get; set; }
        public static bool EnPasswordRecovery { get; set; }
        public static bool EnDirPower { get; set; }
        public static string PasswordRecoveryMailTemplet { get; set; }
        public static string UploadAllowedExtensions { get; set; }

        private static string email_NotifyOnError;

        /// <summary>
        /// 通知接收Email地址
        /// </summary>
        public static string Email_NotifyOnError
        {
            get { return email_NotifyOnError; }
            set
            {
                // Null or empty clears the address. Any other value must pass the Email regex,
                // otherwise a plain Exception is thrown and the old value is kept.
                if(string.IsNullOrEmpty(value) || Util.RegexValidate(Util.ValidateType.Email, value, null, true))
                    email_NotifyOnError = value;
                else
                    throw new Exception("Email地址无效！");
            }
        }

        public static TempletOrders TempletOrders { get; set; }
        public static DirOrders DirOrders { get; set; }
        /// <summary>
        /// Presence of the key means the field is enabled, whatever its bool value.
        /// </summary>
        public static bool UserFieldEnabled(UserFields field) { return EnabledUserFields.ContainsKey(field); }
        /// <summary>
        /// Required means present and mapped to true; an absent field counts as not required.
        /// </summary>
        public static bool UserFieldRequired(UserFields field) { return EnabledUserFields.TryGetValue(field, out var value) && value; }

        public static bool EnRealName { get { return EnabledUserFields.ContainsKey(UserFields.RealName); } }

        public static WorkFlowVars WorkFlow { get; set; }

        public static bool EnOperaLog { get; set; }
        public static AutoBackup AutoBackup { get; set; }

        public static bool SidebarChangable { get; set; }
        public static SideStyle SideStyle { get; set; }

        public static bool HomeChangable { get; set; }
        public static string Introduction { get; set; }
        public static DesignProtector DesignProtector { get; set; }

        public static Dictionary<UrlType, string> PublicUrls { get; set; }
        /// <summary>
        /// A public field rather than a property, but it is loaded and saved like the others.
        /// </summary>
        public static string InternetUrl;

        public static List<Icon> TopIcons { get; set; }
        public static string TopBg { get; set; }
        public static string TopIconStyle { get; set; }

        /// <summary>
        /// 增加空格分隔符的完整企业名称
        /// </summary>
        public static string FullName
        {
            // OrgName must not be null here, because its Length gives the join position.
            get
            {
                string name = OrgName + SysName;
                int pos = OrgName.Length;

                // No space is inserted when OrgName or SysName is empty, or when the character on
                // either side of the join is outside ASCII. For example, "Acme" + "VELLENO" gives
                // "Acme VELLENO", while a name ending or starting with a Chinese character is joined
                // with no gap.
                if(pos == 0 || pos >= name.Length || name[pos - 1] >= 128 /*ASCII前即是汉字*/ || name[pos] >= 128 /*ASCII后即是汉字*/)
                    return name;
                else
                    return name.Insert(pos, " ");
            }
        }

        /// <summary>
        /// Plain writable fields set once in the constructor: StartAt to the type-initialization
        /// time, BuildAt to the DAL file time.
        /// </summary>
        public static DateTime BuildAt, StartAt;
        public static readonly Identity Identity;

        /// <summary>
        /// Rebuilds a complete EnvironmentVars from the current static values and overwrites the
        /// 'Vars' row. It only updates: if the row does not exist, no rows are affected and nothing
        /// is stored. The current DatabaseType and Version are saved along with the settings.
        /// </summary>
        public static void Save()
        {
            var vars = new EnvironmentVars()
            {
                AllowAdminCommentOwn = AllowAdminCommentOwn,
                AllowAuthorDelComment = AllowAuthorDelComment,
                AllowChangeRealNameBySelf = AllowChangeRealNameBySelf,
                AllowPopHelp = AllowPopHelp,
                AutoBackup = AutoBackup,
                DatabaseType = DatabaseType,
                DataCenterText = DataCenterText,
                DefaultRole = DefaultRole,
                VisitLimit = VisitLimit,
                DenyAnonymous = DenyAnonymous,
                DirOrders = DirOrders,
                EditorFileViewable = EditorFileViewable,
                EditorMode = EditorMode,
                EmailNotifyOnError = EmailNotifyOnError,
                Email_NotifyOnError = Email_NotifyOnError,
                EnabledUserFields = EnabledUserFields,
                UserAttrs = UserAttrs,
                EnableEShop = EnableEShop,
                EnableMessage = EnableMessage,
                EnableUserReg = EnableUserReg,
                EnDirPower = EnDirPower,
                EnFavorites = EnFavorites,
                EnOperaLog = EnOperaLog,
                EnPasswordRecovery = EnPasswordRecovery,
                EShopSetting = EShopSetting,
                FeishuLogin = FeishuLogin,
                HomeChangable = HomeChangable,
                InfoCategory = InfoCategory,
                InfoCenterText = InfoCenterText,
                InfoType = InfoType,
                InfoAudit = InfoAudit,
                InitUserData = InitUserData,
                Introduction = Introduction,
                DesignProtector = DesignProtector,
                LicenseType = LicenseType,
                LoginMode = LoginMode,
                LoginLayout = LoginLayout,
                LoginRepeatable = LoginRepeatable,
                MaxFileSize = MaxFileSize,
                OrgName = OrgName,
                PasswordRecoveryMailTemplet = PasswordRecoveryMailTemplet,
                PhotoLimit = PhotoLimit,
                InnerLinkToSelf = InnerLinkToSelf,
                PublicUrls = PublicUrls,
                RegCode = RegCode,
                RegTime = RegTime,
                ConsistencyPlan = ConsistencyPlan,
                RootDirName = RootDirName,
                SidebarChangable = SidebarChangable,
                SideStyle = SideStyle,
                SmsSetting = SmsSetting,
                SmsLogin = SmsLogin,
                SmtpInfo = SmtpInfo,
                SysName = SysName,
                TempletOrders = TempletOrders,
                TransCenterText = TransCenterText,
                UploadAllowedExtensions = UploadAllowedExtensions,
                UseLoginVerifyCode = UseLoginVerifyCode,
                WeixinLogin = WeixinLogin,
                Version = Version,
                Weixin = Weixin,
                Feishu = Feishu,
                WorkFlow = WorkFlow,
                InternetUrl = InternetUrl,
                TopIcons = TopIcons,
                TopBg = TopBg,
                TopIconStyle = TopIconStyle,
                Hotline = Hotline,
                Api = Api,
            };

            // The key is fixed in the SQL, so only BinValue needs a parameter.
            var cmd = db.GetSqlStringCommand("update Vars set BinValue = @BinValue where [Key] = 'Vars'");
            
            try
            {
                // Serialization runs inside the try, so the command is disposed even when
                // serialization throws.
                db.AddInParameter(cmd, "BinValue", DbType.Binary, Util.BinSerialiaze(vars));
                db.ExecuteNonQuery(cmd);
            }
            finally
            {
                if(cmd != null)
                    cmd.Dispose();
            }
        }

        public static EnvironmentVars getVars()
        {
            // The whole settings object lives in one binary-serialized row keyed 'Vars'. Renaming
            // or removing members of EnvironmentVars can break reading rows that were already
            // stored.
            // A database without stored settings (a new one) gets the defaults below as well.
            var vars = Util.BinDeserialize<EnvironmentVars>(db.ExecuteScalar(CommandType.Text, "select BinValue from Vars where [Key] = 'Vars'")) ?? new EnvironmentVars();

            // After the ?? above, vars refers to an object in both cases, so the defaults below
            // are applied to stored and new settings alike.
            if(vars != null)
            {
                // Empty names are replaced on every load, so a blank value can be saved but comes
                // back as the default label.
                if(string.IsNullOrEmpty(vars.RootDirName)) vars.RootDirName = "目录";
                if(string.IsNullOrEmpty(vars.InfoType)) vars.InfoType = "信息";
                if(vars.TempletOrders == null) vars.TempletOrders = new TempletOrders();
                if(vars.DirOrders == null) vars.DirOrders = new DirOrders();
                if(vars.WorkFlow == null) vars.WorkFlow = new WorkFlowVars();
                if(vars.AutoBackup == null) vars.AutoBackup = new AutoBackup();
                else if(vars.AutoBackup.LoopCycle == null) vars.AutoBackup.LoopCycle = new AutoBackup().LoopCycle;
                if(vars.PublicUrls == null) vars.PublicUrls = new Dictionary<UrlType, string>();
                if(vars.SmsSetting == null) vars.SmsSetting = new SmsSetting();
                if(vars.Weixin == null) vars.Weixin = new Weixin();
                else if(vars.Weixin.QyApps == null) vars.Weixin.QyApps = new Dictionary<string, QyApp>(StringComparer.OrdinalIgnoreCase);
                if(vars.Feishu == null) vars.Feishu = new Feishu();
                if(vars.Hotline == null) vars.Hotline = new Hotline();
                if(vars.Api == null) vars.Api = new Api();
                if(vars.InfoAudit == null) vars.InfoAudit = new InfoAudit();

                if(string.IsNullOrEmpty(vars.DataCenterText)) vars.DataCenterText = "数据中心";
                if(string.IsNullOrEmpty(vars.InfoCenterText)) vars.InfoCenterText = "信息中心";

                // An empty TransCenterText marks settings that never stored it, such as a new
                // database. Those loads also switch messaging on. Once a non-empty text has been
                // saved, the stored EnableMessage value is kept on later loads.
                if(string.IsNullOrEmpty(vars.TransCenterText))
                {
                    vars.TransCenterText = "事务中心";
                    vars.EnableMessage = true;
                }

                return vars;
            }

            return vars;
        }
    }
}
