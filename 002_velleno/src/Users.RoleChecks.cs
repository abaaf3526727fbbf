/*
 * Role-membership and user-identity checks for the Users partial class. Three InRoles overloads
 * answer whether any required role is held: two compare against a given role list, and one asks
 * the ASP.NET role provider. Outside an HTTP request, an anonymous user or the Sys.Identity user
 * is treated as holding every role flagged SysAdmin in the cached RolePower table, which
 * getAdminRoles reads. IsAnonymous treats an empty name and two fixed labels as anonymous, and
 * both Is overloads reject those names before matching.
 */
using System;
using System.Collections.Specialized;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;

using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Web.SessionState;
using System.Collections.Generic;
using Microsoft.Practices.EnterpriseLibrary.Data;
using velleno.Model;
using System.Security.Cryptography;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using velleno;
using velleno.Utility;

namespace velleno
{
	public static partial class Users
	{
        #region 角色
        /// <summary>
        /// Looks up a key and returns -1 when it is absent, so callers get a number without a
        /// separate existence check.
        /// </summary>
        private static int GetValue(Dictionary<string, int> d, string value) => d.TryGetValue(value, out var x) ? x : -1;

        public static bool InRoles(string[] roles, string[] userRoles)
        {
            if (roles == null)
            {
                return false;
            }
            if (userRoles == null)
            {
                return false;
            }
            for (int i = 0; i < userRoles.Length; i++)
            {
                string roleName = userRoles[i];
                // Matching here ignores case, so the required role "Admin" accepts the user role
                // "admin".
                if (roles.Contains<string>(roleName, StringComparer.OrdinalIgnoreCase))
                {
                    return true;
                }
            }
            return false;
        }

        public static bool InRoles(StringCollection roles)
        {
            // Inside a request, the provider checks the request's current user, so no user name is
            // needed.
            if (HttpContext.Current != null)
            {
                foreach (string str in roles)
                {
                    if (Roles.IsUserInRole(str))
                    {
                        return true;
                    }
                }
                return false;
            }

            string userName = Util.getUserName();
            // Without a request, an empty or anonymous name and the Sys.Identity account skip the
            // provider and are checked only against the admin roles.
            if (IsAnonymous(userName) || userName == Sys.Identity.UserName)
            {
                StringCollection adminRoles = getAdminRoles();
                foreach (string str3 in roles)
                {
                    if (adminRoles.Contains(str3))
                    {
                        return true;
                    }
                }
                return false;
            }

            foreach (string str2 in roles)
            {
                if (Roles.IsUserInRole(userName, str2))
                {
                    return true;
                }
            }
            return false;
        }

        public static bool InRoles(StringCollection roles, string[] userRoles)
        {
            if (roles == null)
            {
                return false;
            }
            if (userRoles == null)
            {
                return false;
            }
            for (int i = 0; i < userRoles.Length; i++)
            {
                string roleName = userRoles[i];
                // StringCollection.Contains is case-sensitive, so unlike the array overload,
                // "Admin" does not match "admin".
                if (roles.Contains(roleName))
                {
                    return true;
                }
            }
            return false;
        }

        public static StringCollection getAdminRoles()
        {
            StringCollection adminRoles = new StringCollection();
            // Reads the shared cached dataset on every call, and the Select filter keeps only rows
            // whose SysAdmin column is true.
            DataRow[] rowArray1 = Comm.GlobalDs.Tables["RolePower"].Select("SysAdmin = true");
            for (int i = 0; i < rowArray1.Length; i++)
            {
                DataRow row = rowArray1[i];
                // The as cast adds null when a Role cell is not a string.
                adminRoles.Add(row["Role"] as string);
            }
            return adminRoles;
        }


        public static bool IsAnonymous(string userName) => string.IsNullOrEmpty(userName) || (userName == "匿名") || (userName == "匿名用户");

        public static bool Is(string userName, UserInfo userInfo)
        {
            if (IsAnonymous(userName))
            {
                return false;
            }
            // Matches either the login name or the real name, ignoring case. An anonymous name
            // returns false even when it equals one of those names.
            return userName.Equals(userInfo.UserName, StringComparison.OrdinalIgnoreCase) || userName.Equals(userInfo.RealName, StringComparison.OrdinalIgnoreCase);
        }

        public static bool Is(string userName, Identity userInfo)
        {
            if (IsAnonymous(userName))
            {
                return false;
            }
            return userName.Equals(userInfo.UserName, StringComparison.OrdinalIgnoreCase) || userName.Equals(userInfo.RealName, StringComparison.OrdinalIgnoreCase);
        }
        #endregion
    }
}
