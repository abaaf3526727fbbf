/*
 * Describes a WeChat Work or Official Account application together with its credentials. Both
 * constructors give it a new ID: "w" followed by the lower-cased result of Util.RanCode(3). The
 * parameterless constructor sets every credential to null and AgentID to -1, so the object can be
 * deserialized or filled in later. The full constructor rejects a null or empty name, CorpID,
 * secret, token or AES key before it assigns anything. AppID is only another name for ID, and XML
 * serialization skips it so the value is written once.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 描述微信企业号或公众号的应用
    /// </summary>
    [Serializable]
    public class QyApp
    {
        /// <summary>
        /// 系统生成的应用程序ID，将作为企业号应用程序的唯一标识
        /// </summary>
        public string ID {
            get;
            set;
        }

        /// <summary>
        /// 企业号应用程序类型
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public string AppID {
            // Reads and writes ID directly, so changing either property changes both.
            get { return ID; }
            set { ID = value; }
        }

        public WeixinAppType Type {
            get;
            set;
        }

        /// <summary>
        /// 企业号应用程序编号，非企业号该项无效
        /// </summary>
        public int AgentID {
            get;
            set;
        }

        /// <summary>
        /// 微信公众号的原始账号
        /// </summary>
        public string Account {
            get;
            set;
        }

        /// <summary>
        /// 企业号应用程序名称，企业号通讯录同步时该项无效
        /// </summary>
        public string Name {
            get;
            set;
        }

        /// <summary>
        /// 应用程序所属企业ID（微信企业号）或应用程序的AppID（微信公众号）
        /// </summary>
        public string CorpID {
            get;
            set;
        }

        /// <summary>
        /// 企业号应用程序使用的密钥，企业号通讯录同步时该项无效
        /// </summary>
        public string Secret {
            get;
            set;
        }

        /// <summary>
        /// 微信验证Token
        /// </summary>
        public string Token {
            get;
            set;
        }

        /// <summary>
        /// 微信消息加解密EncodingAESKey
        /// </summary>
        public string EncodingAESKey {
            get;
            set;
        }

        public QyApp()
        {
            ID = "w" + Util.RanCode(3).ToLower();
            Type = WeixinAppType.Work;
            // -1 stands for no agent number, and the app type defaults to Work.
            AgentID = -1;
            Account = null;
            Name = null;
            CorpID = null;
            Secret = null;
            Token = null;
            EncodingAESKey = null;
        }

        public QyApp(WeixinAppType appType, int agentid, string account, string name, string corpid,
            string secret, string token, string aesKey)
        {
            // The checks run in order and the first missing value throws, so a failed call sets
            // nothing; the message says CorpID/Secret for Work apps and AppID/AppSecret for other
            // types. Account and agentid are not checked.
            if (string.IsNullOrEmpty(name)) {
                throw new ArgumentException("必须指定应用名称！");
            } else if (string.IsNullOrEmpty(corpid)) {
                throw new ArgumentException("必须指定应用的" +
                    (appType == WeixinAppType.Work ? "CorpID" : "AppID") + "！");
            } else if (string.IsNullOrEmpty(secret)) {
                throw new ArgumentException("必须指定应用的" +
                    (appType == WeixinAppType.Work ? "Secret" : "AppSecret") + "！");
            } else if (string.IsNullOrEmpty(token)) {
                throw new ArgumentException("必须指定应用的Token！");
            } else if (string.IsNullOrEmpty(aesKey)) {
                throw new ArgumentException("必须指定应用的EncodingAESKey！");
            }

            // The ID is random here too and does not depend on any argument.
            ID = "w" + Util.RanCode(3).ToLower();
            Type = appType;
            AgentID = agentid;
            Account = account;
            Name = name;
            CorpID = corpid;
            Secret = secret;
            Token = token;
            EncodingAESKey = aesKey;
        }
    }
}
