/*
 * Holds serializable SMTP sending settings behind properties, two of which validate on set. Email
 * accepts empty or a value passing Util.RegexValidate's email check and otherwise throws.
 * MailServer is an alias for SmtpHost that XML serialization skips, so the host is written once.
 */
using System;

namespace velleno.Model
{
    [System.Serializable]
    public class SmtpInfo
    {
        public string Email { get { return email; } set { if (string.IsNullOrEmpty(value) || Util.RegexValidate(Util.ValidateType.Email, value, null, true)) email = value; else throw new Exception("Email地址无效！"); } }
        public string DisplayName { get { return displayName; } set { displayName = value; } }
        public bool DisplayAsUserName { get { return displayAsUserName; } set { displayAsUserName = value; } }
        public bool NeedAuthentication { get { return needAuthentication; } set { needAuthentication = value; } }
        public string SmtpHost { get { return smtpHost; } set { smtpHost = value; } }
        [System.Xml.Serialization.XmlIgnore]
        public string MailServer { get { return smtpHost; } set { smtpHost = value; } }
        /// <summary>
        /// Only 1 to 65534 are kept: zero, negatives and 65535 itself throw.
        /// </summary>
        public int SmtpPort { get { return smtpPort; } set { if (value > 0 && value < 65535) smtpPort = value; else throw new Exception("SMTP端口号无效！"); } }
        public string UserName { get { return userName; } set { userName = value; } }
        public string PassWord { get { return passWord; } set { passWord = value; } }
        public bool EnableSSL { get { return enSsl; } set { enSsl = value; } }

        /// <summary>
        /// Needs an email and a host; a username is required only when NeedAuthentication is set,
        /// and the password is never checked.
        /// </summary>
        public bool IsValid { get { return !string.IsNullOrEmpty(Email) && !string.IsNullOrEmpty(SmtpHost) && (!NeedAuthentication || !string.IsNullOrEmpty(userName)); } }

        /// <summary>
        /// Defaults are port 25, no SSL, authentication required and empty strings, so a fresh
        /// instance is not IsValid.
        /// </summary>
        public SmtpInfo()
        {
            displayName = "";
            displayAsUserName = true;
            email = "";
            needAuthentication = true;
            passWord = "";
            smtpHost = "";
            smtpPort = 25;
            userName = "";
            enSsl = false;
        }

        private string email, displayName;
        private bool displayAsUserName;
        private string smtpHost;
        private bool needAuthentication;
        private int smtpPort;
        private string userName, passWord;
        private bool enSsl;
    }
}
