using System;

namespace velleno.Model
{
    /// <summary>
    /// 描述用户的更多信息
    /// </summary>
    [Serializable]
    public class UserMore
    {
        /// <summary>
        /// 第1个自定义属性数据，与员工连接有关，这里用于保存客户ID或SAP编号
        /// </summary>
        public string Attr1;

        /// <summary>
        /// 第2个自定义属性数据
        /// </summary>
        public string Attr2;

        /// <summary>
        /// 第3个自定义属性数据
        /// </summary>
        public string Attr3;

        /// <summary>
        /// 账号自动解锁时间
        /// </summary>
        public DateTime AutoUnlockTime;

        /// <summary>
        /// 验证信息，键名来自VerifyType枚举类型，键为原字符串，键值为原UTC时间
        /// </summary>
        public SerializableDictionary<string, DateTime> ValidatedInfo;

        public UserMore()
        {
            Attr1 = null;
            Attr2 = null;
            Attr3 = null;
            // MaxValue here means no automatic unlock time has been set.
            AutoUnlockTime = DateTime.MaxValue;
            // Starts empty rather than null, so callers can add validation entries without
            // checking first.
            ValidatedInfo = new SerializableDictionary<string, DateTime>();
        }

        /// <summary>The text that UserExInfo.More keeps (Users.AddSmsVerifyLog writes it): XML, as every reader of the
        /// column takes it back (Util.XmlDeserialize).</summary>
        public string ToJSON()
        {
            return velleno.Utility.Util.XmlSerialiaze(this);
        }
    }
}
