// Stand-in for the Access profile provider that Web.config names (AccessProfileProvider): ASP.NET profiles over the
// table aspnet_Profile of the Access database (connectionStringName), one row a user. The values are kept as ASP.NET
// serializes them (SettingsPropertyValue.SerializedValue): PropertyNames lists name:S|B:start:length: for each value,
// strings are laid end to end in PropertyValuesString, binary values in PropertyValuesBinary; length -1 is null.
// A property that leaves the form to the provider (ProviderSpecific, as the properties of a profile class do) is kept
// as a string when it is one or a primitive, in binary when its type is serializable, else as XML.
// Anonymous visitors (anonymousIdentification) get a user row marked IsAnonymous when their profile is first saved; a
// property that names no default gets a new object of its class.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Configuration;
using System.Configuration.Provider;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Text;
using System.Web.Profile;

namespace AccessProviders
{
    public class AccessProfileProvider : ProfileProvider
    {
        AccessDb db;
        string applicationName;

        public override void Initialize(string name, NameValueCollection config)
        {
            if (config == null) throw new ArgumentNullException("config");
            if (string.IsNullOrEmpty(name)) name = "AccessProfileProvider";
            base.Initialize(name, config);
            config.Remove("description");
            db = new AccessDb(config);
            applicationName = AccessDb.Setting(config, "applicationName", "/");
            if (config.Count > 0) throw new ProviderException("Provider attribute not recognized: " + config.GetKey(0));
        }

        /// <summary>
        /// The application name is kept here but no query in this stub uses it, so every
        /// application name reads and writes the same profile and user rows, unlike ASP.NET's own
        /// profile providers, which keep each application's profiles apart.
        /// </summary>
        public override string ApplicationName { get { return applicationName; } set { applicationName = value; } }

        #region values

        internal static void SerializeAs(SettingsProperty p)
        {
            if (p.SerializeAs == SettingsSerializeAs.ProviderSpecific)
                p.SerializeAs = p.PropertyType.IsPrimitive || p.PropertyType == typeof(string) ? SettingsSerializeAs.String
                    : p.PropertyType.IsSerializable ? SettingsSerializeAs.Binary : SettingsSerializeAs.Xml;
        }

        public override SettingsPropertyValueCollection GetPropertyValues(SettingsContext context, SettingsPropertyCollection collection)
        {
            var values = new SettingsPropertyValueCollection();
            if (collection == null || collection.Count == 0) return values;
            foreach (SettingsProperty p in collection)
            {
                // The properties of a profile class carry no allowAnonymous: they follow anonymous identification, as
                // the site sets each property's allowAnonymous (ui's start).
                if (!(p.Attributes["AllowAnonymous"] is bool allow) || !allow) p.Attributes["AllowAnonymous"] = System.Web.Security.AnonymousIdentificationModule.Enabled;
                SerializeAs(p);
                values.Add(new SettingsPropertyValue(p));
            }
            string userName = context["UserName"] as string;
            var stored = new HashSet<string>();
            if (!string.IsNullOrEmpty(userName))
                using (var conn = db.Open())
                {
                    DataTable t = AccessDb.Table(conn, "SELECT p.PropertyNames, p.PropertyValuesString, p.PropertyValuesBinary, u.UserId FROM aspnet_Profile p " +
                        "INNER JOIN aspnet_Users u ON p.UserId = u.UserId WHERE u.UserName = ?", userName);
                    if (t.Rows.Count > 0)
                    {
                        DataRow r = t.Rows[0];
                        Parse(Convert.ToString(r[0]), Convert.ToString(r[1]), r[2] as byte[] ?? new byte[0], values, stored);
                        AccessDb.Execute(conn, "UPDATE aspnet_Users SET LastActivityDate = ? WHERE UserId = ?", AccessDb.Now, r[3]);
                    }
                }
            NewObjects(values, stored);
            return values;
        }

        /// <summary>A value never stored and without a default is a new object of its class, as ASP.NET gives a property
        /// whose default is empty (a string is empty).</summary>
        internal static void NewObjects(SettingsPropertyValueCollection values, HashSet<string> stored)
        {
            foreach (SettingsPropertyValue v in values)
            {
                Type type = v.Property.PropertyType;
                if (stored.Contains(v.Name) || v.Property.DefaultValue != null && Convert.ToString(v.Property.DefaultValue).Length > 0) continue;
                if (type == typeof(string)) v.PropertyValue = "";
                else if (!type.IsValueType && !type.IsAbstract && type.GetConstructor(Type.EmptyTypes) != null) v.PropertyValue = Activator.CreateInstance(type);
                else continue;
                v.IsDirty = false;
            }
        }

        static void Parse(string names, string text, byte[] binary, SettingsPropertyValueCollection values, HashSet<string> stored)
        {
            string[] parts = names.Split(':');
            for (int i = 0; i + 3 < parts.Length; i += 4)
            {
                SettingsPropertyValue v = values[parts[i]];
                if (v == null) continue;
                stored.Add(v.Name);
                int start = int.Parse(parts[i + 2]), length = int.Parse(parts[i + 3]);
                if (length < 0)
                {
                    v.PropertyValue = null;
                    v.IsDirty = false;
                    v.Deserialized = true;
                    continue;
                }
                if (parts[i + 1] == "S")
                    v.SerializedValue = text.Substring(start, length);
                else
                {
                    byte[] b = new byte[length];
                    Buffer.BlockCopy(binary, start, b, 0, length);
                    v.SerializedValue = b;
                }
                v.Deserialized = false;
            }
        }

        public override void SetPropertyValues(SettingsContext context, SettingsPropertyValueCollection collection)
        {
            string userName = context["UserName"] as string;
            bool isAuthenticated = Convert.ToBoolean(context["IsAuthenticated"]);
            if (string.IsNullOrEmpty(userName) || collection == null || collection.Count == 0) return;
            bool anyDirty = false;
            foreach (SettingsPropertyValue v in collection)
                if (v.IsDirty && (isAuthenticated || Convert.ToBoolean(v.Property.Attributes["AllowAnonymous"] ?? true))) anyDirty = true;
            if (!anyDirty) return;

            var names = new StringBuilder();
            var text = new StringBuilder();
            var binary = new MemoryStream();
            foreach (SettingsPropertyValue v in collection)
            {
                if (!isAuthenticated && !Convert.ToBoolean(v.Property.Attributes["AllowAnonymous"] ?? true)) continue;
                if (!v.IsDirty && v.UsingDefaultValue) continue;
                object s = v.SerializedValue;
                if (s == null)
                {
                    names.Append(v.Name).Append(":B:0:-1:");
                    continue;
                }
                if (s is string)
                {
                    names.Append(v.Name).Append(":S:").Append(text.Length).Append(':').Append(((string)s).Length).Append(':');
                    text.Append((string)s);
                }
                else
                {
                    byte[] b = (byte[])s;
                    names.Append(v.Name).Append(":B:").Append(binary.Length).Append(':').Append(b.Length).Append(':');
                    binary.Write(b, 0, b.Length);
                }
            }

            using (var conn = db.Open())
            {
                string id = AccessDb.EnsureUser(conn, userName, !isAuthenticated);
                DateTime now = AccessDb.Now;
                if (AccessDb.Execute(conn, "UPDATE aspnet_Profile SET PropertyNames = ?, PropertyValuesString = ?, PropertyValuesBinary = ?, LastUpdatedDate = ? " +
                    "WHERE UserId = ?", names.ToString(), text.ToString(), binary.ToArray(), now, id) == 0)
                    AccessDb.Execute(conn, "INSERT INTO aspnet_Profile (UserId, PropertyNames, PropertyValuesString, PropertyValuesBinary, LastUpdatedDate) " +
                        "VALUES (?, ?, ?, ?, ?)", id, names.ToString(), text.ToString(), binary.ToArray(), now);
                AccessDb.Execute(conn, "UPDATE aspnet_Users SET LastActivityDate = ? WHERE UserId = ?", now, id);
            }
        }

        #endregion

        #region profiles

        static string Where(ProfileAuthenticationOption option)
        {
            switch (option)
            {
                case ProfileAuthenticationOption.Anonymous: return " AND u.IsAnonymous = true";
                case ProfileAuthenticationOption.Authenticated: return " AND u.IsAnonymous = false";
                default: return "";
            }
        }

        /// <summary>The profiles that match, newest activity last; inactiveSince (when given) keeps those idle since then.</summary>
        DataTable Profiles(ProfileAuthenticationOption option, string match, DateTime? inactiveSince)
        {
            var args = new List<object>();
            string sql = "SELECT u.UserName, u.IsAnonymous, u.LastActivityDate, p.LastUpdatedDate, p.PropertyNames, p.PropertyValuesString, " +
                "p.PropertyValuesBinary, u.UserId FROM aspnet_Profile p INNER JOIN aspnet_Users u ON p.UserId = u.UserId WHERE 1 = 1" + Where(option);
            if (match != null) { sql += " AND u.UserName LIKE ?"; args.Add(match); }
            if (inactiveSince.HasValue) { sql += " AND u.LastActivityDate <= ?"; args.Add(inactiveSince.Value); }
            using (var conn = db.Open()) return AccessDb.Table(conn, sql + " ORDER BY u.UserName", args.ToArray());
        }

        static ProfileInfoCollection Page(DataTable t, int pageIndex, int pageSize, out int totalRecords)
        {
            var list = new ProfileInfoCollection();
            totalRecords = t.Rows.Count;
            long first = (long)pageIndex * pageSize;
            for (long i = first; i < t.Rows.Count && i < first + pageSize; i++)
            {
                DataRow r = t.Rows[(int)i];
                int size = Convert.ToString(r["PropertyNames"]).Length + Convert.ToString(r["PropertyValuesString"]).Length + ((r["PropertyValuesBinary"] as byte[])?.Length ?? 0);
                list.Add(new ProfileInfo((string)r["UserName"], Convert.ToBoolean(r["IsAnonymous"]), AccessDb.Date(r["LastActivityDate"], DateTime.MinValue),
                    AccessDb.Date(r["LastUpdatedDate"], DateTime.MinValue), size));
            }
            return list;
        }

        public override ProfileInfoCollection GetAllProfiles(ProfileAuthenticationOption authenticationOption, int pageIndex, int pageSize, out int totalRecords)
        {
            return Page(Profiles(authenticationOption, null, null), pageIndex, pageSize, out totalRecords);
        }

        public override ProfileInfoCollection GetAllInactiveProfiles(ProfileAuthenticationOption authenticationOption, DateTime userInactiveSinceDate,
            int pageIndex, int pageSize, out int totalRecords)
        {
            return Page(Profiles(authenticationOption, null, userInactiveSinceDate), pageIndex, pageSize, out totalRecords);
        }

        public override ProfileInfoCollection FindProfilesByUserName(ProfileAuthenticationOption authenticationOption, string usernameToMatch,
            int pageIndex, int pageSize, out int totalRecords)
        {
            return Page(Profiles(authenticationOption, usernameToMatch, null), pageIndex, pageSize, out totalRecords);
        }

        public override ProfileInfoCollection FindInactiveProfilesByUserName(ProfileAuthenticationOption authenticationOption, string usernameToMatch,
            DateTime userInactiveSinceDate, int pageIndex, int pageSize, out int totalRecords)
        {
            return Page(Profiles(authenticationOption, usernameToMatch, userInactiveSinceDate), pageIndex, pageSize, out totalRecords);
        }

        public override int GetNumberOfInactiveProfiles(ProfileAuthenticationOption authenticationOption, DateTime userInactiveSinceDate)
        {
            return Profiles(authenticationOption, null, userInactiveSinceDate).Rows.Count;
        }

        /// <summary>Deletes the profiles of these users, and the user rows of anonymous visitors with them.</summary>
        int Delete(IEnumerable<string> userNames)
        {
            int n = 0;
            using (var conn = db.Open())
                foreach (string name in userNames)
                {
                    string id = AccessDb.UserId(conn, name);
                    if (id == null) continue;
                    n += AccessDb.Execute(conn, "DELETE FROM aspnet_Profile WHERE UserId = ?", id);
                    AccessDb.Execute(conn, "DELETE FROM aspnet_Users WHERE UserId = ? AND IsAnonymous = true", id);
                }
            return n;
        }

        public override int DeleteProfiles(string[] usernames) { return Delete(usernames); }

        public override int DeleteProfiles(ProfileInfoCollection profiles)
        {
            var names = new List<string>();
            foreach (ProfileInfo p in profiles) names.Add(p.UserName);
            return Delete(names);
        }

        public override int DeleteInactiveProfiles(ProfileAuthenticationOption authenticationOption, DateTime userInactiveSinceDate)
        {
            var names = new List<string>();
            foreach (DataRow r in Profiles(authenticationOption, null, userInactiveSinceDate).Rows) names.Add((string)r["UserName"]);
            return Delete(names);
        }

        #endregion
    }
}
