// Stand-in for the Access role provider that Web.config names (AccessRoleProvider): ASP.NET roles over the tables
// aspnet_Roles and aspnet_UsersInRoles of the Access database (connectionStringName); a role's name is its only key,
// matched without regard to case as Jet compares text (the site renames roles with one UPDATE of aspnet_Roles).
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Configuration.Provider;
using System.Data;
using System.Data.OleDb;
using System.Web.Security;

namespace AccessProviders
{
    public class AccessRoleProvider : RoleProvider
    {
        AccessDb db;
        string applicationName;

        public override void Initialize(string name, NameValueCollection config)
        {
            if (config == null) throw new ArgumentNullException("config");
            if (string.IsNullOrEmpty(name)) name = "AccessRoleProvider";
            base.Initialize(name, config);
            config.Remove("description");
            db = new AccessDb(config);
            applicationName = AccessDb.Setting(config, "applicationName", "/");
            if (config.Count > 0) throw new ProviderException("Provider attribute not recognized: " + config.GetKey(0));
        }

        /// <summary>
        /// The application name is kept here but no query in this stub uses it, so every
        /// application name sees the same roles and memberships, unlike ASP.NET's own role
        /// providers, which keep each application's roles apart.
        /// </summary>
        public override string ApplicationName { get { return applicationName; } set { applicationName = value; } }

        static string[] Strings(DataTable t)
        {
            var list = new string[t.Rows.Count];
            for (int i = 0; i < list.Length; i++) list[i] = (string)t.Rows[i][0];
            return list;
        }

        static object RoleId(OleDbConnection conn, string roleName)
        {
            return AccessDb.Scalar(conn, "SELECT RoleId FROM aspnet_Roles WHERE RoleName = ?", roleName);
        }

        public override bool IsUserInRole(string username, string roleName)
        {
            using (var conn = db.Open())
                return Convert.ToInt32(AccessDb.Scalar(conn, "SELECT COUNT(*) FROM (aspnet_UsersInRoles ur INNER JOIN aspnet_Users u ON ur.UserId = u.UserId) " +
                    "INNER JOIN aspnet_Roles r ON ur.RoleId = r.RoleId WHERE u.UserName = ? AND r.RoleName = ?", username, roleName)) > 0;
        }

        public override string[] GetRolesForUser(string username)
        {
            using (var conn = db.Open())
                return Strings(AccessDb.Table(conn, "SELECT r.RoleName FROM (aspnet_UsersInRoles ur INNER JOIN aspnet_Users u ON ur.UserId = u.UserId) " +
                    "INNER JOIN aspnet_Roles r ON ur.RoleId = r.RoleId WHERE u.UserName = ? ORDER BY r.RoleName", username));
        }

        public override void CreateRole(string roleName)
        {
            if (string.IsNullOrEmpty(roleName) || roleName.IndexOf(',') >= 0) throw new ArgumentException("The role name is not valid.", "roleName");
            using (var conn = db.Open())
            {
                if (RoleId(conn, roleName) != null) throw new ProviderException("The role '" + roleName + "' already exists.");
                AccessDb.Execute(conn, "INSERT INTO aspnet_Roles (RoleName) VALUES (?)", roleName);
            }
        }

        public override bool DeleteRole(string roleName, bool throwOnPopulatedRole)
        {
            using (var conn = db.Open())
            {
                object id = RoleId(conn, roleName);
                if (id == null) return false;
                if (throwOnPopulatedRole && Convert.ToInt32(AccessDb.Scalar(conn, "SELECT COUNT(*) FROM aspnet_UsersInRoles WHERE RoleId = ?", id)) > 0)
                    throw new ProviderException("This role cannot be deleted because there are users present in it.");
                AccessDb.Execute(conn, "DELETE FROM aspnet_UsersInRoles WHERE RoleId = ?", id);
                return AccessDb.Execute(conn, "DELETE FROM aspnet_Roles WHERE RoleId = ?", id) > 0;
            }
        }

        public override bool RoleExists(string roleName)
        {
            using (var conn = db.Open()) return RoleId(conn, roleName) != null;
        }

        public override void AddUsersToRoles(string[] usernames, string[] roleNames)
        {
            using (var conn = db.Open())
            {
                var roleIds = new List<object>();
                foreach (string role in roleNames)
                {
                    object id = RoleId(conn, role);
                    if (id == null) throw new ProviderException("The role '" + role + "' was not found.");
                    roleIds.Add(id);
                }
                foreach (string user in usernames)
                {
                    string userId = AccessDb.UserId(conn, user);
                    if (userId == null) throw new ProviderException("The user '" + user + "' was not found.");
                    for (int i = 0; i < roleIds.Count; i++)
                    {
                        if (Convert.ToInt32(AccessDb.Scalar(conn, "SELECT COUNT(*) FROM aspnet_UsersInRoles WHERE UserId = ? AND RoleId = ?", userId, roleIds[i])) > 0)
                            throw new ProviderException("The user '" + user + "' is already in role '" + roleNames[i] + "'.");
                        AccessDb.Execute(conn, "INSERT INTO aspnet_UsersInRoles (UserId, RoleId) VALUES (?, ?)", userId, roleIds[i]);
                    }
                }
            }
        }

        public override void RemoveUsersFromRoles(string[] usernames, string[] roleNames)
        {
            using (var conn = db.Open())
                foreach (string user in usernames)
                {
                    string userId = AccessDb.UserId(conn, user);
                    if (userId == null) throw new ProviderException("The user '" + user + "' was not found.");
                    foreach (string role in roleNames)
                    {
                        object id = RoleId(conn, role);
                        if (id == null) throw new ProviderException("The role '" + role + "' was not found.");
                        if (AccessDb.Execute(conn, "DELETE FROM aspnet_UsersInRoles WHERE UserId = ? AND RoleId = ?", userId, id) == 0)
                            throw new ProviderException("The user '" + user + "' is not in role '" + role + "'.");
                    }
                }
        }

        string[] UsersInRole(string roleName, string match)
        {
            using (var conn = db.Open())
            {
                if (RoleId(conn, roleName) == null) throw new ProviderException("The role '" + roleName + "' was not found.");
                return Strings(AccessDb.Table(conn, "SELECT u.UserName FROM (aspnet_UsersInRoles ur INNER JOIN aspnet_Users u ON ur.UserId = u.UserId) " +
                    "INNER JOIN aspnet_Roles r ON ur.RoleId = r.RoleId WHERE r.RoleName = ?" + (match == null ? "" : " AND u.UserName LIKE ?") + " ORDER BY u.UserName",
                    match == null ? new object[] { roleName } : new object[] { roleName, match }));
            }
        }

        public override string[] GetUsersInRole(string roleName) { return UsersInRole(roleName, null); }

        public override string[] FindUsersInRole(string roleName, string usernameToMatch) { return UsersInRole(roleName, usernameToMatch); }

        public override string[] GetAllRoles()
        {
            using (var conn = db.Open()) return Strings(AccessDb.Table(conn, "SELECT RoleName FROM aspnet_Roles ORDER BY RoleName"));
        }
    }
}
