/*
 * Holds one role's system permissions: admin flags, template creation, renaming, and permission
 * objects for information, SMS, messages, mail, WeChat, Feishu, downloads and AI. The constructor
 * creates the information, SMS, message, mail, WeChat and Feishu objects, so those start non-null,
 * while DownloadPower and AiPower stay null until assigned. TempletCreate is another name for
 * EnCreatTemplet.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 角色的系统权限（表 RolePower 的一行）
    /// </summary>
    [Serializable]
    public class RolePower
    {
        public RolePower()
        {
            InfoPower = new InfoPower();
            SmsPower = new SmsPower();
            MsgPower = new MsgPower();
            MailPower = new MailPower();
            WeixinPower = new WeixinPower();
            FeishuPower = new FeishuPower();
        }

        public bool SysAdmin { get; set; }

        /// <summary>
        /// 允许创建模板
        /// </summary>
        public bool EnCreatTemplet { get; set; }

        public bool UserAdmin { get; set; }

        public bool OrderAdmin { get; set; }

        /// <summary>
        /// 允许修改自己的真实姓名
        /// </summary>
        public bool ChangeRealName { get; set; }

        public InfoPower InfoPower { get; set; }

        public SmsPower SmsPower { get; set; }

        public MsgPower MsgPower { get; set; }

        public MailPower MailPower { get; set; }

        public WeixinPower WeixinPower { get; set; }

        /// <summary>下载权限（附件、目录文件）</summary>
        public DownloadPower DownloadPower { get; set; }

        public FeishuPower FeishuPower { get; set; }

        public AiPower AiPower { get; set; }

        public bool TempletCreate
        {
            get { return EnCreatTemplet; }
            set { EnCreatTemplet = value; }
        }

        public bool IsSysAdmin()
        {
            // Reports SysAdmin alone; no other flag is consulted.
            return SysAdmin;
        }
    }
}
