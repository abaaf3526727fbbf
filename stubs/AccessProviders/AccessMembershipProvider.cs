// Stand-in for the Access membership provider that Web.config names (AccessMembershipProvider): ASP.NET membership
// over the tables aspnet_Users and aspnet_Membership of the Access database (connectionStringName). Passwords are kept
// as the passwordFormat attribute says: Clear, or Hashed as the site's own code writes them (Users.SetPassword):
// Base64 of the membership hash algorithm over the salt's bytes followed by the password's UTF-16 bytes. The password
// answer is kept as given (the site's code writes it so in Access mode). Failed passwords within passwordAttemptWindow
// minutes count towards maxInvalidPasswordAttempts, which locks the user out.
using System;
using System.Collections.Specialized;
using System.Configuration.Provider;
using System.Data;
using System.Data.OleDb;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Web.Security;

namespace AccessProviders
{
    public class AccessMembershipProvider : MembershipProvider
    {
        AccessDb db;
        string applicationName, passwordStrengthRegularExpression;
        bool enablePasswordReset, requiresQuestionAndAnswer, requiresUniqueEmail;
        int maxInvalidPasswordAttempts, passwordAttemptWindow, minRequiredPasswordLength, minRequiredNonalphanumericCharacters;
        MembershipPasswordFormat passwordFormat;

        const string UserColumns = "u.UserId, u.UserName, m.Email, m.PasswordQuestion, m.Comment, m.IsApproved, m.IsLockedOut, " +
            "m.CreateDate, m.LastLoginDate, u.LastActivityDate, m.LastPasswordChangedDate, m.LastLockoutDate";
        const string UserTables = "aspnet_Users u INNER JOIN aspnet_Membership m ON u.UserId = m.UserId";

        public override void Initialize(string name, NameValueCollection config)
        {
            if (config == null) throw new ArgumentNullException("config");
            if (string.IsNullOrEmpty(name)) name = "AccessMembershipProvider";
            base.Initialize(name, config);
            config.Remove("description");
            db = new AccessDb(config);
            applicationName = AccessDb.Setting(config, "applicationName", "/");
            enablePasswordReset = AccessDb.Setting(config, "enablePasswordReset", true);
            // enablePasswordRetrieval is read only to remove it from config before the check for
            // unrecognized attributes, and its value is dropped. EnablePasswordRetrieval is
            // therefore always false and GetPassword always throws in this stub, whereas ASP.NET's
            // SqlMembershipProvider honours the attribute for Clear and Encrypted passwords.
            AccessDb.Setting(config, "enablePasswordRetrieval", false);
            requiresQuestionAndAnswer = AccessDb.Setting(config, "requiresQuestionAndAnswer", true);
            requiresUniqueEmail = AccessDb.Setting(config, "requiresUniqueEmail", false);
            maxInvalidPasswordAttempts = AccessDb.Setting(config, "maxInvalidPasswordAttempts", 5);
            passwordAttemptWindow = AccessDb.Setting(config, "passwordAttemptWindow", 10);
            minRequiredPasswordLength = AccessDb.Setting(config, "minRequiredPasswordLength", 7);
            minRequiredNonalphanumericCharacters = AccessDb.Setting(config, "minRequiredNonalphanumericCharacters", 1);
            passwordStrengthRegularExpression = AccessDb.Setting(config, "passwordStrengthRegularExpression", "");
            passwordFormat = (MembershipPasswordFormat)Enum.Parse(typeof(MembershipPasswordFormat), AccessDb.Setting(config, "passwordFormat", "Hashed"), true);
            // Encrypted is refused in this stub, whereas ASP.NET's SqlMembershipProvider accepts
            // it and encrypts with the machine key.
            if (passwordFormat == MembershipPasswordFormat.Encrypted)
                throw new ProviderException("The Access membership provider keeps passwords Clear or Hashed.");
            if (config.Count > 0) throw new ProviderException("Provider attribute not recognized: " + config.GetKey(0));
        }

        public override string ApplicationName { get { return applicationName; } set { applicationName = value; } }
        public override bool EnablePasswordReset { get { return enablePasswordReset; } }
        public override bool EnablePasswordRetrieval { get { return false; } }
        public override bool RequiresQuestionAndAnswer { get { return requiresQuestionAndAnswer; } }
        public override bool RequiresUniqueEmail { get { return requiresUniqueEmail; } }
        public override int MaxInvalidPasswordAttempts { get { return maxInvalidPasswordAttempts; } }
        public override int PasswordAttemptWindow { get { return passwordAttemptWindow; } }
        public override MembershipPasswordFormat PasswordFormat { get { return passwordFormat; } }
        public override int MinRequiredPasswordLength { get { return minRequiredPasswordLength; } }
        public override int MinRequiredNonAlphanumericCharacters { get { return minRequiredNonalphanumericCharacters; } }
        public override string PasswordStrengthRegularExpression { get { return passwordStrengthRegularExpression; } }

        #region passwords

        string Encode(string password, int format, string salt)
        {
            if (format == (int)MembershipPasswordFormat.Clear) return password;
            byte[] bIn = Encoding.Unicode.GetBytes(password), bSalt = Convert.FromBase64String(salt);
            byte[] all = new byte[bSalt.Length + bIn.Length];
            Buffer.BlockCopy(bSalt, 0, all, 0, bSalt.Length);
            Buffer.BlockCopy(bIn, 0, all, bSalt.Length, bIn.Length);
            return Convert.ToBase64String(HashAlgorithm.Create(Membership.HashAlgorithmType).ComputeHash(all));
        }

        static string NewSalt()
        {
            byte[] buff = new byte[16];
            using (var rng = new RNGCryptoServiceProvider()) rng.GetBytes(buff);
            return Convert.ToBase64String(buff);
        }

        /// <summary>Why a new password is refused, or null.</summary>
        string CheckPassword(string username, string password, bool isNewUser)
        {
            if (string.IsNullOrEmpty(password) || password.Length < minRequiredPasswordLength || password.Length > 128) return "length";
            int nonAlnum = 0;
            foreach (char c in password) if (!char.IsLetterOrDigit(c)) nonAlnum++;
            if (nonAlnum < minRequiredNonalphanumericCharacters) return "characters";
            if (passwordStrengthRegularExpression.Length > 0 && !Regex.IsMatch(password, passwordStrengthRegularExpression)) return "strength";
            var args = new ValidatePasswordEventArgs(username, password, isNewUser);
            OnValidatingPassword(args);
            return args.Cancel ? (args.FailureInformation != null ? args.FailureInformation.Message : "cancelled") : null;
        }

        /// <summary>Checks a password (or the answer) of the user's row, counting failures and locking the user out at the limit.</summary>
        bool Check(OleDbConnection conn, string username, string secret, bool isAnswer, bool updateLogin)
        {
            DataTable t = AccessDb.Table(conn, "SELECT m.UserId, m.Password, m.PasswordFormat, m.PasswordSalt, m.PasswordAnswer, m.IsApproved, m.IsLockedOut, " +
                "m.FailedPasswordAttemptCount, m.FailedPasswordAttemptWindowStart, m.FailedPasswordAnswerAttemptCount, m.FailedPasswordAnswerAttemptWindowStart FROM " +
                UserTables + " WHERE u.UserName = ?", username);
            if (t.Rows.Count == 0) return false;
            DataRow r = t.Rows[0];
            if (Convert.ToBoolean(r["IsLockedOut"])) return false;
            string id = (string)r["UserId"];
            bool ok = isAnswer
                ? string.Equals(Convert.ToString(r["PasswordAnswer"]).Trim(), (secret ?? "").Trim(), StringComparison.OrdinalIgnoreCase)
                : string.Equals(Convert.ToString(r["Password"]), Encode(secret ?? "", Convert.ToInt32(r["PasswordFormat"]), Convert.ToString(r["PasswordSalt"])));
            string count = isAnswer ? "FailedPasswordAnswerAttemptCount" : "FailedPasswordAttemptCount";
            string start = isAnswer ? "FailedPasswordAnswerAttemptWindowStart" : "FailedPasswordAttemptWindowStart";
            DateTime now = AccessDb.Now;
            if (ok)
            {
                if (!Convert.ToBoolean(r["IsApproved"])) return false;
                AccessDb.Execute(conn, "UPDATE aspnet_Membership SET " + count + " = 0" + (updateLogin ? ", LastLoginDate = ?" : "") + " WHERE UserId = ?",
                    updateLogin ? new object[] { now, id } : new object[] { id });
                if (updateLogin) AccessDb.Execute(conn, "UPDATE aspnet_Users SET LastActivityDate = ? WHERE UserId = ?", now, id);
                return true;
            }
            int failed = r[count] is DBNull ? 0 : Convert.ToInt32(r[count]);
            DateTime windowStart = AccessDb.Date(r[start], DateTime.MinValue);
            if (failed == 0 || now > windowStart.AddMinutes(passwordAttemptWindow)) { failed = 1; windowStart = now; }
            else failed++;
            if (failed >= maxInvalidPasswordAttempts)
                AccessDb.Execute(conn, "UPDATE aspnet_Membership SET IsLockedOut = ?, LastLockoutDate = ?, " + count + " = ?, " + start + " = ? WHERE UserId = ?",
                    true, now, failed, windowStart, id);
            else
                AccessDb.Execute(conn, "UPDATE aspnet_Membership SET " + count + " = ?, " + start + " = ? WHERE UserId = ?", failed, windowStart, id);
            return false;
        }

        public override bool ValidateUser(string username, string password)
        {
            if (string.IsNullOrEmpty(username) || password == null) return false;
            using (var conn = db.Open()) return Check(conn, username, password, false, true);
        }

        public override bool ChangePassword(string username, string oldPassword, string newPassword)
        {
            using (var conn = db.Open())
            {
                if (!Check(conn, username, oldPassword, false, false)) return false;
                string why = CheckPassword(username, newPassword, false);
                if (why != null) throw new ArgumentException("The new password is not valid (" + why + ").", "newPassword");
                SetPassword(conn, username, newPassword);
                return true;
            }
        }

        void SetPassword(OleDbConnection conn, string username, string password)
        {
            string salt = NewSalt();
            AccessDb.Execute(conn, "UPDATE aspnet_Membership SET [Password] = ?, PasswordFormat = ?, PasswordSalt = ?, LastPasswordChangedDate = ? " +
                "WHERE UserId = ?", Encode(password, (int)passwordFormat, salt), (int)passwordFormat, salt, AccessDb.Now, AccessDb.UserId(conn, username));
        }

        public override bool ChangePasswordQuestionAndAnswer(string username, string password, string newPasswordQuestion, string newPasswordAnswer)
        {
            using (var conn = db.Open())
            {
                if (!Check(conn, username, password, false, false)) return false;
                return AccessDb.Execute(conn, "UPDATE aspnet_Membership SET PasswordQuestion = ?, PasswordAnswer = ? WHERE UserId = ?",
                    newPasswordQuestion, newPasswordAnswer, AccessDb.UserId(conn, username)) > 0;
            }
        }

        public override string ResetPassword(string username, string answer)
        {
            if (!enablePasswordReset) throw new NotSupportedException("This provider is not configured to allow password resets.");
            using (var conn = db.Open())
            {
                if (AccessDb.UserId(conn, username) == null) throw new ProviderException("The user was not found.");
                if (requiresQuestionAndAnswer && !Check(conn, username, answer, true, false))
                    throw new MembershipPasswordException("The password-answer supplied is wrong.");
                string password = Membership.GeneratePassword(Math.Max(minRequiredPasswordLength, 8), minRequiredNonalphanumericCharacters);
                SetPassword(conn, username, password);
                return password;
            }
        }

        public override string GetPassword(string username, string answer)
        {
            throw new NotSupportedException("This provider is not configured to allow password retrieval.");
        }

        public override bool UnlockUser(string userName)
        {
            using (var conn = db.Open())
                return AccessDb.Execute(conn, "UPDATE aspnet_Membership SET IsLockedOut = ?, FailedPasswordAttemptCount = 0, FailedPasswordAnswerAttemptCount = 0 " +
                    "WHERE UserId = ?", false, AccessDb.UserId(conn, userName)) > 0;
        }

        #endregion

        #region users

        public override MembershipUser CreateUser(string username, string password, string email, string passwordQuestion, string passwordAnswer,
            bool isApproved, object providerUserKey, out MembershipCreateStatus status)
        {
            if (string.IsNullOrEmpty(username) || username.Length > 255 || username.IndexOf(',') >= 0) { status = MembershipCreateStatus.InvalidUserName; return null; }
            if (CheckPassword(username, password, true) != null) { status = MembershipCreateStatus.InvalidPassword; return null; }
            if (requiresQuestionAndAnswer && string.IsNullOrEmpty(passwordQuestion)) { status = MembershipCreateStatus.InvalidQuestion; return null; }
            if (requiresQuestionAndAnswer && string.IsNullOrEmpty(passwordAnswer)) { status = MembershipCreateStatus.InvalidAnswer; return null; }
            if (requiresUniqueEmail && string.IsNullOrEmpty(email)) { status = MembershipCreateStatus.InvalidEmail; return null; }
            using (var conn = db.Open())
            {
                string id = AccessDb.UserId(conn, username);
                if (id != null && AccessDb.Scalar(conn, "SELECT UserId FROM aspnet_Membership WHERE UserId = ?", id) != null)
                { status = MembershipCreateStatus.DuplicateUserName; return null; }
                if (requiresUniqueEmail && GetUserNameByEmail(conn, email) != null) { status = MembershipCreateStatus.DuplicateEmail; return null; }
                if (id == null)
                {
                    id = providerUserKey == null ? Guid.NewGuid().ToString() : providerUserKey.ToString();
                    if (AccessDb.Scalar(conn, "SELECT UserId FROM aspnet_Users WHERE UserId = ?", id) != null) { status = MembershipCreateStatus.DuplicateProviderUserKey; return null; }
                    AccessDb.Execute(conn, "INSERT INTO aspnet_Users (UserId, UserName, IsAnonymous, LastActivityDate) VALUES (?, ?, ?, ?)", id, username, false, AccessDb.Now);
                }
                else AccessDb.Execute(conn, "UPDATE aspnet_Users SET IsAnonymous = ? WHERE UserId = ?", false, id);
                string salt = NewSalt();
                DateTime now = AccessDb.Now;
                AccessDb.Execute(conn, "INSERT INTO aspnet_Membership (UserId, [Password], PasswordFormat, PasswordSalt, Email, PasswordQuestion, PasswordAnswer, " +
                    "IsApproved, IsLockedOut, CreateDate, LastLoginDate, LastPasswordChangedDate, LastLockoutDate, FailedPasswordAttemptCount, " +
                    "FailedPasswordAnswerAttemptCount) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, 0, 0)",
                    id, Encode(password, (int)passwordFormat, salt), (int)passwordFormat, salt, email, passwordQuestion, passwordAnswer,
                    isApproved, false, now, now, now, new DateTime(1754, 1, 1));
                status = MembershipCreateStatus.Success;
                return GetUser(conn, "u.UserId = ?", id);
            }
        }

        public override bool DeleteUser(string username, bool deleteAllRelatedData)
        {
            using (var conn = db.Open())
            {
                string id = AccessDb.UserId(conn, username);
                if (id == null) return false;
                int n = AccessDb.Execute(conn, "DELETE FROM aspnet_Membership WHERE UserId = ?", id);
                if (deleteAllRelatedData)
                {
                    AccessDb.Execute(conn, "DELETE FROM aspnet_UsersInRoles WHERE UserId = ?", id);
                    AccessDb.Execute(conn, "DELETE FROM aspnet_Profile WHERE UserId = ?", id);
                    n += AccessDb.Execute(conn, "DELETE FROM aspnet_Users WHERE UserId = ?", id);
                }
                return n > 0;
            }
        }

        public override void UpdateUser(MembershipUser user)
        {
            if (user == null) throw new ArgumentNullException("user");
            using (var conn = db.Open())
            {
                string id = AccessDb.UserId(conn, user.UserName);
                if (id == null) throw new ProviderException("The user was not found.");
                if (requiresUniqueEmail)
                {
                    string other = GetUserNameByEmail(conn, user.Email);
                    if (other != null && !string.Equals(other, user.UserName, StringComparison.OrdinalIgnoreCase))
                        throw new ProviderException("The E-mail supplied is invalid.");
                }
                AccessDb.Execute(conn, "UPDATE aspnet_Membership SET Email = ?, Comment = ?, IsApproved = ?, LastLoginDate = ? WHERE UserId = ?",
                    user.Email, user.Comment, user.IsApproved, user.LastLoginDate, id);
                AccessDb.Execute(conn, "UPDATE aspnet_Users SET LastActivityDate = ? WHERE UserId = ?", user.LastActivityDate, id);
            }
        }

        MembershipUser ToUser(DataRow r)
        {
            DateTime never = new DateTime(1754, 1, 1);
            return new MembershipUser(Name, (string)r["UserName"], new Guid((string)r["UserId"]), r["Email"] as string, r["PasswordQuestion"] as string,
                r["Comment"] as string, Convert.ToBoolean(r["IsApproved"]), Convert.ToBoolean(r["IsLockedOut"]), AccessDb.Date(r["CreateDate"], never),
                AccessDb.Date(r["LastLoginDate"], never), AccessDb.Date(r["LastActivityDate"], never), AccessDb.Date(r["LastPasswordChangedDate"], never),
                AccessDb.Date(r["LastLockoutDate"], never));
        }

        MembershipUser GetUser(OleDbConnection conn, string where, object value)
        {
            DataTable t = AccessDb.Table(conn, "SELECT " + UserColumns + " FROM " + UserTables + " WHERE " + where, value);
            return t.Rows.Count == 0 ? null : ToUser(t.Rows[0]);
        }

        MembershipUser GetUser(string where, object key, bool userIsOnline)
        {
            using (var conn = db.Open())
            {
                MembershipUser user = GetUser(conn, where, key);
                if (user != null && userIsOnline)
                    AccessDb.Execute(conn, "UPDATE aspnet_Users SET LastActivityDate = ? WHERE UserId = ?", AccessDb.Now, user.ProviderUserKey.ToString());
                return user;
            }
        }

        public override MembershipUser GetUser(string username, bool userIsOnline)
        {
            return string.IsNullOrEmpty(username) ? null : GetUser("u.UserName = ?", username, userIsOnline);
        }

        public override MembershipUser GetUser(object providerUserKey, bool userIsOnline)
        {
            if (providerUserKey == null) throw new ArgumentNullException("providerUserKey");
            return GetUser("u.UserId = ?", providerUserKey.ToString(), userIsOnline);
        }

        static string GetUserNameByEmail(OleDbConnection conn, string email)
        {
            return AccessDb.Scalar(conn, "SELECT u.UserName FROM " + UserTables + " WHERE m.Email = ?", email) as string;
        }

        public override string GetUserNameByEmail(string email)
        {
            if (string.IsNullOrEmpty(email)) return null;
            using (var conn = db.Open()) return GetUserNameByEmail(conn, email);
        }

        MembershipUserCollection Page(string where, object value, int pageIndex, int pageSize, out int totalRecords)
        {
            var users = new MembershipUserCollection();
            using (var conn = db.Open())
            {
                object[] args = value == null ? new object[0] : new[] { value };
                DataTable t = AccessDb.Table(conn, "SELECT " + UserColumns + " FROM " + UserTables + (where == null ? "" : " WHERE " + where) + " ORDER BY u.UserName", args);
                totalRecords = t.Rows.Count;
                long first = (long)pageIndex * pageSize;
                for (long i = first; i < t.Rows.Count && i < first + pageSize; i++) users.Add(ToUser(t.Rows[(int)i]));
            }
            return users;
        }

        public override MembershipUserCollection GetAllUsers(int pageIndex, int pageSize, out int totalRecords)
        {
            return Page(null, null, pageIndex, pageSize, out totalRecords);
        }

        public override MembershipUserCollection FindUsersByName(string usernameToMatch, int pageIndex, int pageSize, out int totalRecords)
        {
            return Page("u.UserName LIKE ?", usernameToMatch, pageIndex, pageSize, out totalRecords);
        }

        public override MembershipUserCollection FindUsersByEmail(string emailToMatch, int pageIndex, int pageSize, out int totalRecords)
        {
            return Page("m.Email LIKE ?", emailToMatch, pageIndex, pageSize, out totalRecords);
        }

        public override int GetNumberOfUsersOnline()
        {
            using (var conn = db.Open())
                return Convert.ToInt32(AccessDb.Scalar(conn, "SELECT COUNT(*) FROM aspnet_Users WHERE IsAnonymous = ? AND LastActivityDate > ?",
                    false, AccessDb.Now.AddMinutes(-Membership.UserIsOnlineTimeWindow)));
        }

        #endregion
    }
}
