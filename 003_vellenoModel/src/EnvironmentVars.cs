/*
 * Holds the system-wide configuration of an installation: database and license, login options,
 * user-field rules, upload limits, captions of the main areas, and nested settings for mail, SMS,
 * WeChat, Feishu, the shop, workflow, backup and more. The constructor fills in the starting
 * values of a fresh system. The few methods turn the EnabledUserFields map into two answers.
 * Having a key in the map means the field is enabled, and the key's bool value means the field is
 * required.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    [Serializable]
    public class EnvironmentVars
    {
        /// <summary>
        /// The constructor gives a value to every settable property except Version and
        /// Email_NotifyOnError, so those two start null.
        /// </summary>
        public EnvironmentVars()
        {
            // A fresh system uses an Access database, the base license and name-input login. The
            // verify code and the WeixinLogin, FeishuLogin and SmsLogin options all start off.
            DatabaseType = DatabaseType.Access;
            RegCode = "";
            // RegTime starts at DateTime.MinValue, which is earlier than any real registration
            // time.
            RegTime = DateTime.MinValue;
            // ConsistencyPlan is nullable, so null means no completion time has been recorded.
            ConsistencyPlan = null;
            LicenseType = RightType.Base;
            LoginMode = LoginMode.InputName;
            LoginLayout = new LoginLayout();
            UseLoginVerifyCode = false;
            WeixinLogin = false;
            FeishuLogin = false;
            SmsLogin = false;
            // Anonymous access and self-registration both start allowed or off as set here:
            // DenyAnonymous false, EnableUserReg false.
            DenyAnonymous = false;
            EditorMode = EditorMode.Compact;
            EditorFileViewable = false;
            // Each key in this map counts as enabled in UserFieldEnabled, and its bool says
            // whether the field is required. So Address and Zip start enabled but optional, and
            // RealName, which has no key, starts disabled.
            EnabledUserFields = new Dictionary<UserFields, bool>
            {
                { UserFields.Address, false },
                { UserFields.Email, true },
                { UserFields.Password, true },
                { UserFields.PasswordAnswer, true },
                { UserFields.PasswordQuestion, true },
                { UserFields.Phone, true },
                { UserFields.UserName, true },
                { UserFields.Zip, false }
            };
            UserAttrs = new UserAttrs();
            EnableEShop = false;
            EnableMessage = true;
            EnableUserReg = false;
            LoginRepeatable = true;
            AllowChangeRealNameBySelf = false;
            EnFavorites = true;
            EnDirPower = false;
            DefaultRole = "";
            // InitUserData starts empty, so new users get no preset field values until entries are
            // added.
            InitUserData = new Dictionary<UserFields, string>();
            MaxFileSize = -1;
            // OrgName, SysName and the captions below start with built-in Chinese texts, which can
            // be replaced through their setters.
            OrgName = "示例公司";
            SysName = "通用管理系统";
            SmtpInfo = new SmtpInfo();
            EShopSetting = new eShopSetting();
            SmsSetting = new SmsSetting();
            Weixin = new Weixin();
            Feishu = new Feishu();
            EnPasswordRecovery = true;
            PasswordRecoveryMailTemplet = "";
            // PhotoLimit starts at 1024. MaxFileSize starts at -1, which its property comment
            // describes as no limit.
            PhotoLimit = 1024;
            InnerLinkToSelf = false;
            EmailNotifyOnError = false;
            RootDirName = "目录";
            DataCenterText = "数据中心";
            InfoCenterText = "信息中心";
            TransCenterText = "事务中心";
            InfoType = "信息";
            InfoCategory = "通知，新闻，知识，制度";
            // Each nested settings object is created fresh here, so instances built by this
            // constructor never share them.
            InfoAudit = new InfoAudit();
            AllowAdminCommentOwn = true;
            AllowAuthorDelComment = true;
            // Extensions are stored as one comma-separated string in lower case, without leading
            // dots or spaces.
            UploadAllowedExtensions = "doc,rtf,xls,ppt,mdb,docx,xlsx,pptx,txt,pdf,chm,swf,xml,gif,jpeg,jpg,png,bmp,tif,tiff,rar,zip,psd,dwg,cdr,fla,flv,mp3,mp4,mpeg,mpg,asf,avi,rm,rmvb,wav,wma,wmv,mid,qt,mov,csv,ods,odt,pxd,vsd,pcx,raw,iso,gz,gzip,tar,tgz,7z,eps,ai,wmf,ico,emf";
            AllowPopHelp = true;
            TempletOrders = new TempletOrders();
            DirOrders = new DirOrders();
            WorkFlow = new WorkFlowVars();
            EnOperaLog = false;
            AutoBackup = new AutoBackup();
            // SidebarChangable and HomeChangable start true, and SideStyle starts as None.
            SidebarChangable = true;
            SideStyle = SideStyle.None;
            HomeChangable = true;
            // Introduction, DesignProtector, InternetUrl, TopIcons, TopBg and TopIconStyle start
            // null, unlike most nested settings, so code reading them must allow for null.
            Introduction = null;
            DesignProtector = null;
            // PublicUrls starts as an empty map rather than null, so lookups can run before any
            // URL is configured.
            PublicUrls = new Dictionary<UrlType, string>();
            InternetUrl = null;
            TopIcons = null;
            TopBg = null;
            TopIconStyle = null;
            Hotline = new Hotline();
            Api = new Api();
            VisitLimit = new VisitLimit();
        }

        /// <summary>
        /// 数据库类型
        /// </summary>
        public DatabaseType DatabaseType { get; set; }

        /// <summary>
        /// 软件授权类型（版权类型）
        /// </summary>
        public RightType LicenseType { get; set; }

        /// <summary>
        /// 用户注册码。
        /// </summary>
        public string RegCode { get; set; }

        /// <summary>
        /// 注册的时间。
        /// </summary>
        public DateTime RegTime { get; set; }

        /// <summary>
        /// 一致性处理完成的时间
        /// </summary>
        public DateTime? ConsistencyPlan { get; set; }

        /// <summary> 
        /// 当前版本
        /// </summary>
        public string Version { get; set; }

        /// <summary>
        /// 是否允许弹出系统帮助页面
        /// </summary>
        public bool AllowPopHelp { get; set; }

        /// <summary> 
        ///企业的名称，用户可以自行设定
        /// </summary>
        public string OrgName { get; set; }

        /// <summary> 
        /// 系统名称
        /// </summary>
        public string SysName { get; set; }

        /// <summary> 
        /// 根目录名称，用户可以修改。
        /// </summary>
        public string RootDirName { get; set; }

        /// <summary> 
        /// 数据中心名称
        /// </summary>
        public string DataCenterText { get; set; }

        /// <summary> 
        /// 信息中心名称
        /// </summary>
        public string InfoCenterText { get; set; }

        /// <summary> 
        /// 事务中心名称
        /// </summary>
        public string TransCenterText { get; set; }

        /// <summary> 
        /// 信息的名称
        /// </summary>
        public string InfoType { get; set; }

        /// <summary> 
        /// 信息的审核状态设置
        /// </summary>
        public InfoAudit InfoAudit { get; set; }

        /// <summary>
        /// 信息的分类
        /// </summary>
        public string InfoCategory { get; set; }

        /// <summary>
        /// 允许管理员评论自己发布的信息
        /// </summary>
        public bool AllowAdminCommentOwn { get; set; }

        /// <summary> 
        /// 允许作者删除自己发布的评论
        /// </summary>
        public bool AllowAuthorDelComment { get; set; }

        /// <summary>
        /// 指定系统的登陆模式
        /// </summary>
        public LoginMode LoginMode { get; set; }

        /// <summary>
        /// 是否禁止新用户以guest账户登陆
        /// </summary>
        public bool DenyAnonymous { get; set; }

        /// <summary>
        /// 登陆界面的样式设置
        /// </summary>
        public LoginLayout LoginLayout { get; set; }

        /// <summary>
        /// 登陆时开启随机码
        /// </summary>
        public bool UseLoginVerifyCode { get; set; }

        /// <summary>
        /// 是否启用微信登录
        /// </summary>
        public bool WeixinLogin { get; set; }

        /// <summary>
        /// 是否启用飞书登录
        /// </summary>
        public bool FeishuLogin { get; set; }

        /// <summary>
        /// 是否启用登录验证短信
        /// </summary>
        public bool SmsLogin { get; set; }

        /// <summary>
        /// 开放注册
        /// </summary>
        public bool EnableUserReg { get; set; }

        public bool LoginRepeatable { get; set; }

        /// <summary>
        /// 允许用户修改自己的姓名。
        /// </summary>
        public bool AllowChangeRealNameBySelf { get; set; }

        /// <summary>
        /// 新用户的默认角色
        /// </summary>
        public string DefaultRole { get; set; }

        /// <summary> 
        ///  是否引用eShop模块的支持
        /// </summary> 
        public bool EnableEShop { get; set; }

        /// <summary>
        /// 是否启用消息功能
        /// </summary>
        public bool EnableMessage { get; set; }

        /// <summary> 
        /// 短信设置
        /// </summary>
        public SmsSetting SmsSetting { get; set; }

        /// <summary>
        /// 微信设置
        /// </summary>
        public Weixin Weixin { get; set; }

        /// <summary>
        /// 飞书设置
        /// </summary>
        public Feishu Feishu { get; set; }

        /// <summary>
        /// 编辑状态
        /// </summary>
        public EditorMode EditorMode { get; set; }

        /// <summary>
        /// 编辑界面显示绑定的文件。
        /// </summary>
        public bool EditorFileViewable { get; set; }

        /// <summary>
        /// 启用站点收藏夹
        /// </summary>
        public bool EnFavorites { get; set; }

        /// <summary>
        /// 上传文件大小上限，默认不限制
        /// </summary>
        public int MaxFileSize { get; set; }

        /// <summary>
        /// 图片上传数量上限
        /// </summary>
        public int PhotoLimit { get; set; }

        /// <summary>
        /// 站内链接默认新窗口打开
        /// </summary>
        public bool InnerLinkToSelf { get; set; }

        /// <summary>
        /// 对外开放的注册字段
        /// </summary>
        public Dictionary<UserFields, bool> EnabledUserFields { get; set; }

        /// <summary>
        /// 员工的自定义属性
        /// </summary>
        public UserAttrs UserAttrs { get; set; }

        /// <summary>
        /// 用户数据的默认值。比如国籍=中国
        /// </summary>
        public Dictionary<UserFields, string> InitUserData { get; set; }

        /// <summary>
        /// SMTP服务器设置
        /// </summary>
        public SmtpInfo SmtpInfo { get; set; }

        /// <summary>
        /// 档案模块中的通用设置
        /// </summary>
        public eShopSetting EShopSetting { get; set; }

        /// <summary>
        /// This flag is separate from the Email_NotifyOnError address below. The constructor clears
        /// the flag and leaves the address null.
        /// </summary>
        public bool EmailNotifyOnError { get; set; }

        /// <summary>
        /// This field is assigned only in the setter below, after the address has been checked.
        /// </summary>
        private string email_NotifyOnError;
        /// <summary>
        /// Null or empty clears the address. Any other value must pass Util.RegexValidate as
        /// ValidateType.Email; otherwise the setter throws and the previous value stays.
        /// </summary>
        public string Email_NotifyOnError
        {
            get { return email_NotifyOnError; }
            set
            {
                if (string.IsNullOrEmpty(value) || Util.RegexValidate(Util.ValidateType.Email, value, null, true))
                {
                    email_NotifyOnError = value;
                }
                else
                {
                    throw new Exception("Email地址无效！");
                }
            }
        }

        /// <summary>
        /// 是否允许用户找回密码。
        /// </summary>
        public bool EnPasswordRecovery { get; set; }

        /// <summary>
        /// 是否启用目录级权限
        /// </summary>
        public bool EnDirPower { get; set; }

        /// <summary>
        /// 找回密码邮件模板。
        /// </summary>
        public string PasswordRecoveryMailTemplet { get; set; }

        /// <summary>
        /// 可上传附件的扩展名
        /// </summary>
        public string UploadAllowedExtensions { get; set; }

        /// <summary>
        /// 模板定义的人工排序
        /// </summary>
        public TempletOrders TempletOrders { get; set; }

        /// <summary>
        /// 目录排序
        /// </summary>
        public DirOrders DirOrders { get; set; }

        /// <summary>
        /// 用户字段被启用了
        /// </summary>
        /// <returns></returns>
        public bool UserFieldEnabled(UserFields field)
        {
            // This is only a presence check: a field mapped to false is still enabled. With the
            // default map, Zip gives true and RealName gives false. It needs EnabledUserFields to
            // be non-null.
            return EnabledUserFields.ContainsKey(field); 
        }

        /// <summary>
        /// UserField是否为必选
        /// </summary>
        public bool UserFieldRequired(UserFields field)
        {
            // For a present key, the stored flag is the answer. An absent key gives false, so a
            // disabled field is never required. With defaults, Email gives true and Zip gives
            // false.
            if(EnabledUserFields.TryGetValue(field,out bool required))
            { 
                return required;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// RealName has no key in the default map, so this stays false until a RealName entry is
        /// added, whatever bool that entry carries.
        /// </summary>
        public bool EnRealName { get { return EnabledUserFields.ContainsKey(UserFields.RealName); } }

        /// <summary>
        /// 工作流相关参数
        /// </summary>
        public WorkFlowVars WorkFlow { get; set; }

        /// <summary>
        /// 记录用户的每一步操作日志
        /// </summary>
        public bool EnOperaLog { get; set; }

        /// <summary>
        /// 自动备份
        /// </summary>
        public AutoBackup AutoBackup { get; set; }

        /// <summary>
        /// Sidebar是否允许用户修改
        /// </summary>
        public bool SidebarChangable { get; set; }

        /// <summary>
        /// Sidebar的缩略样式
        /// </summary>
        public SideStyle SideStyle { get; set; }

        /// <summary>
        /// Home是否允许用户修改
        /// </summary>
        public bool HomeChangable { get; set; }

        /// <summary>
        /// 个人主页的文本
        /// </summary>
        public string Introduction { get; set; }

        /// <summary>
        /// 设计模式保护。可以防止系统定义的页面，一不小心被修改了。
        /// </summary>
        public DesignProtector DesignProtector { get; set; }

        /// <summary>
        /// 公开网址（需要用户知道才能访问的页面）
        /// </summary>
        public Dictionary<UrlType, string> PublicUrls { get; set; }

        /// <summary>
        /// 从互联网访问本站的网址
        /// </summary>
        public string InternetUrl { get; set; }

        /// <summary>
        /// 显示在顶部的自定义图标
        /// </summary>
        public List<Icon> TopIcons { get; set; }

        /// <summary>
        /// 顶部背景色
        /// </summary>
        public string TopBg { get; set; }

        /// <summary>
        /// TopBar图标是一直显示还是鼠标放上去才显示
        /// </summary>
        public string TopIconStyle { get; set; }

        /// <summary>
        /// 热线电话
        /// </summary>
        public Hotline Hotline { get; set; }

        /// <summary>
        /// 轻应用跳板接口
        /// </summary>
        public Api Api { get; set; }

        /// <summary>
        /// 办公IP
        /// </summary>
        public VisitLimit VisitLimit { get; set; }
    }
}
