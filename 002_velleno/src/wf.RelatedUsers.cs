/*
 * Builds the set of users that an executor definition resolves to, as a map from user name to ID,
 * drawing rows from the _Roles table. getExerUsers gathers users from several sources in turn:
 * named users, names read from a record field, security-role members, unit members, and colleagues
 * of the flow creator, previous handover or specified users. It may then invert the set and
 * finally removes excluded users. AddResults expands one identity into colleagues, and the unit
 * helpers run DataTable filters that find a unit ID inside pipe-delimited lists. Later additions
 * overwrite the ID of an existing key instead of duplicating it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Web.Security;
using velleno.Model;

namespace velleno
{
    public static partial class wf
    {
        #region 相关用户列表

        public static Dictionary<string, int> getExerUsers(this Executor exer, NodeContext context)
        {
            // Keys compare without case, so "alice" and "Alice" share one entry and a later match
            // replaces the stored ID.
            Dictionary<string, int> results = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            // Read once per call and passed into AddResults, so every expansion in this call sees
            // the same setting.
            bool subRerDirectly = Sys.WorkFlow.SubRectorDirectly;

            //初始获取用户列表。
            if (exer.Users != null)
            {
                foreach (string name in exer.Users)
                {
                    if (string.IsNullOrEmpty(name) == false)
                    {
                        // The name may be either a login or a real name, so both columns are
                        // tested. Only the first matching row is used when several share a real
                        // name.
                        DataRow[] rows = _Roles.Select("UserName = '" + EscapeFilterValue(name) + "' or RealName = '" + EscapeFilterValue(name) + "'");
                        if (rows.Length > 0)
                        {
                            DataRow row = rows[0];
                            // Results are keyed by the row's UserName, not the supplied name, so a
                            // real name resolves to its login.
                            results[(string)row["UserName"]] = (int)row["ID"];
                        }
                    }
                }
            }
            // Field-based users need a record, so a null context skips this source entirely.
            if (context != null && string.IsNullOrEmpty(exer.UserField) == false)
            {
                var users = GetUserValues(context.Record, exer.UserField);
                if (users != null)
                {
                    foreach (string name in users)
                    {
                        // Unlike the fixed list above, these names are not checked for empty
                        // values before filtering.
                        DataRow[] rows = _Roles.Select("UserName = '" + EscapeFilterValue(name) + "' or RealName = '" + EscapeFilterValue(name) + "'");
                        if (rows.Length > 0)
                        {
                            DataRow row = rows[0];
                            results[(string)row["UserName"]] = (int)row["ID"];
                        }
                    }
                }
            }
            if (exer.Roles != null)
            {
                foreach (string role in exer.Roles)
                {
                    // RoleExists is checked first, which keeps GetUsersInRole from being asked
                    // about an unknown role name.
                    if (string.IsNullOrEmpty(role) == false && Roles.RoleExists(role))
                    {
                        foreach (var userName in Roles.GetUsersInRole(role))
                        {
                            // Rows.Find looks up by the table's primary key value. Role members
                            // with no row in _Roles are skipped, so every result carries an ID
                            // from the table.
                            var rows = _Roles.Rows.Find(userName);
                            if (rows != null)
                            {
                                results[userName] = (int)rows["ID"];
                            }
                        }
                    }
                }
            }
            if (exer.Units != null && exer.Units.Count > 0)
            {
                // MemberOfUnit is a flag set, so Directly, Rector and Indirectly can each add
                // users in the same call.
                if (exer.MemberOfUnit.HasFlag(UnitMemberType.Directly))
                {
                    AddUserInUnits(exer.Units, results);
                }
                if (exer.MemberOfUnit.HasFlag(UnitMemberType.Rector))
                {
                    // The unit list becomes a comma-joined IN list, for example units 3 and 7 give
                    // "UnitID in (3,7)".
                    DataRow[] rows = _Roles.Select("IsRector = false and UnitID in (" + Util.IntsToString(exer.Units, ",", false) + ")");
                    foreach (var row in rows)
                    {
                        results[(string)row["UserName"]] = (int)row["ID"];
                    }
                    if (subRerDirectly)
                    {
                        foreach (int unitID in exer.Units)
                        {
                            // With the setting on, the managers of each unit's sub-units are added
                            // as well, through AddUserInUnits.
                            AddUserInUnits(Users.getSubUnits(unitID).Keys, results);
                        }
                    }
                }
                if (exer.MemberOfUnit.HasFlag(UnitMemberType.Indirectly))
                {
                    foreach (int unitID in exer.Units)
                    {
                        var units = Users.getUnderlingUnits(unitID);
                        if (subRerDirectly)
                        {
                            var subUnits = Users.getSubUnits(unitID);
                            foreach (int id in units)
                            {
                                // For units that are also direct sub-units, rectors are left out
                                // (containsRectors false); other underling units include them.
                                AddUserInUnit(id, results, subUnits.ContainsKey(id) == false);
                            }
                        }
                        else
                        {
                            foreach (int id in units)
                            {
                                AddUserInUnit(id, results, true);
                            }
                        }
                    }
                }
            }
            // Related-user expansion needs the flow context, so it is skipped when context is
            // null.
            if (exer.RelatedUser != RelatedUser.None && context != null)
            {
                if (exer.RelatedUser == RelatedUser.Creator)
                {
                    AddResults(context.FlowCreator, exer, results, subRerDirectly);
                }
                else if (exer.RelatedUser == RelatedUser.PreviousExecuter)
                {
                    AddResults(context.Handover, exer, results, subRerDirectly);
                }
                if (exer.RelatedUser == RelatedUser.SpecifiedUser && string.IsNullOrWhiteSpace(exer.RelateAssigned) == false)
                {
                    string[] users;
                    // A value matching Regs.FieldCode names a record field. Trim strips every
                    // leading and trailing bracket, so "[Approver]" reads field "Approver";
                    // otherwise the text is split into literal names, with empty pieces dropped.
                    if (Regs.FieldCode.IsMatch(exer.RelateAssigned))
                    {
                        users = GetUserValues(context.Record, exer.RelateAssigned.Trim("[]".ToCharArray()));
                    }
                    else
                    {
                        users = exer.RelateAssigned.Split(Comm.SplitChrs, StringSplitOptions.RemoveEmptyEntries);
                    }
                    if (users != null)
                    {
                        foreach (string name in users)
                        {
                            UserInfo userInfo = Users.getUserInfo(name, true);
                            // Only users whose ID is above zero are expanded, and only their first
                            // identity is passed on.
                            if (userInfo.ID > 0)
                            {
                                AddResults(new Identity?(userInfo.Identities[0]), exer, results, subRerDirectly);
                            }
                        }
                    }
                }
            }
            // Inverts the set: every _Roles user not yet collected is kept. For example, with
            // users A, B and C and results {B}, the result becomes {A, C}.
            if (exer.ExecutorMode == ExecutorMode.AllButAssigned)
            {
                Dictionary<string, int> ned = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                foreach (DataRow user in _Roles.Rows)
                {
                    string name = user["UserName"] as string;
                    if (results.ContainsKey(name) == false)
                    {
                        ned.Add(name, (int)user["ID"]);
                    }
                }
                results = ned;
            }
            // Exclusions run after the inversion, so excluded users are removed from the final set
            // whichever mode produced it.
            if (context != null)
            {
                if (exer.Excluded.HasFlag(RelatedUser.Creator) && context.FlowCreator.HasValue)
                {
                    results.Remove(context.FlowCreator.Value.UserName);
                }
                if (exer.Excluded.HasFlag(RelatedUser.PreviousExecuter) && context.Handover.HasValue)
                {
                    results.Remove(context.Handover.Value.UserName);
                }
            }
            if (exer.Excluded.HasFlag(RelatedUser.SpecifiedUser) && exer.ExcludeAssigned != null)
            {
                foreach (string name in exer.ExcludeAssigned)
                {
                    if (string.IsNullOrEmpty(name) == false)
                    {
                        DataRow[] rows = _Roles.Select("UserName = '" + EscapeFilterValue(name) + "' or RealName = '" + EscapeFilterValue(name) + "'");
                        if (rows.Length > 0)
                        {
                            // Removal uses the matched row's UserName, so an excluded real name
                            // removes the corresponding login key.
                            results.Remove((string)rows[0]["UserName"]);
                        }
                    }
                }
            }
            return results;
        }

        static string EscapeFilterValue(string value)
        {
            // Doubles single quotes so the value stays inside its quoted DataTable filter literal,
            // for example "O'Neil" becomes "O''Neil".
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Adds colleagues of one identity according to each RelatedColleague flag, in a fixed
        /// order. A null identity or Colleague.None adds nothing.
        /// </summary>
        static void AddResults(Identity? idt, Executor exer, Dictionary<string, int> result, bool subRerDirectly)
        {
            if (idt.HasValue && exer.RelatedColleague != Colleague.None)
            {
                Identity relatedUser = idt.Value;
                if (exer.RelatedColleague.HasFlag(Colleague.User))
                {
                    DataRow row = _Roles.Rows.Find(relatedUser.UserName);
                    if (row != null)
                    {
                        result[relatedUser.UserName] = (int)row["ID"];
                    }
                }
                if (exer.RelatedColleague.HasFlag(Colleague.DirectSuperior))
                {
                    if (relatedUser.IsRector)
                    {
                        // For a rector, the filter looks in the parent unit for non-rector rows
                        // whose ManagedUnits list holds this unit, for example "%|12|%" for unit
                        // 12.
                        DataRow[] rows = _Roles.Select("IsRector = false and UnitID = " + Users.getParentUnit(relatedUser.UnitID) + " and ManagedUnits like '%|" + relatedUser.UnitID + "|%'");
                        if (rows.Length > 0)
                        {
                            foreach (DataRow row in rows)
                            {
                                result[(string)row["UserName"]] = (int)row["ID"];
                            }
                        }
                        else
                        {
                            // When no such row exists, the managers of the parent unit are used
                            // instead.
                            AddMgrInUnit(Users.getParentUnit(relatedUser.UnitID), result);
                        }
                    }
                    else
                    {
                        AddMgrInUnit(relatedUser.UnitID, result);
                    }
                }
                if (exer.RelatedColleague.HasFlag(Colleague.Unit))
                {
                    // Records whether the identity was already present, for example added by the
                    // User flag above, so the Unit branch can drop the identity only when it added
                    // it itself.
                    bool containsSelf = result.ContainsKey(relatedUser.UserName);
                    if (relatedUser.IsRector)
                    {
                        foreach (var rector in Users.getRectors(relatedUser.UnitID))
                        {
                            result[rector.Key] = rector.Value;
                        }
                        if (subRerDirectly)
                        {
                            // Adds non-rector rows of the parent unit whose ManagedUnits list does
                            // not name this unit.
                            DataRow[] rows = _Roles.Select("IsRector = false and UnitID = " + Users.getParentUnit(relatedUser.UnitID) + " and ManagedUnits not like '%|" + relatedUser.UnitID + "|%'");
                            foreach (DataRow row in rows)
                            {
                                result[(string)row["UserName"]] = (int)row["ID"];
                            }
                        }
                    }
                    else
                    {
                        AddUserInUnit(relatedUser.UnitID, result, false);
                        if (subRerDirectly)
                        {
                            foreach (int unitID in Users.getSubUnits(relatedUser.UnitID).Keys)
                            {
                                // Sub-units the identity already manages are skipped, so their
                                // managers are not added as unit colleagues.
                                if (relatedUser.ManagedUnits == null || relatedUser.ManagedUnits.Contains(unitID) == false)
                                {
                                    AddMgrInUnit(unitID, result);
                                }
                            }
                        }
                    }
                    if (containsSelf == false)
                    {
                        result.Remove(relatedUser.UserName);
                    }
                }
                if (exer.RelatedColleague.HasFlag(Colleague.MangagedUnit))
                {
                    if (relatedUser.IsRector)
                    {
                        AddUserInUnit(relatedUser.UnitID, result, false);
                        if (subRerDirectly)
                        {
                            AddUserInUnits(Users.getSubUnits(relatedUser.UnitID).Keys, result);
                        }
                    }
                    else if (relatedUser.ManagedUnits != null)
                    {
                        // A non-rector with no ManagedUnits list adds nothing under this flag.
                        AddUserInUnits(relatedUser.ManagedUnits, result);
                    }
                }
                if (exer.RelatedColleague.HasFlag(Colleague.UnderlingUnit))
                {
                    if (relatedUser.IsRector)
                    {
                        // Rectors of the identity's own unit are left out, while rectors of every
                        // underling unit are included.
                        AddUserInUnit(relatedUser.UnitID, result, false);
                        foreach (var unitID in Users.getUnderlingUnits(relatedUser.UnitID))
                        {
                            AddUserInUnit(unitID, result, true);
                        }
                    }
                    else if (relatedUser.ManagedUnits != null)
                    {
                        foreach (int unitID in relatedUser.ManagedUnits)
                        {
                            AddUserInUnit(unitID, result, true);
                            foreach (var c in Users.getUnderlingUnits(unitID))
                            {
                                AddUserInUnit(c, result, true);
                            }
                        }
                    }
                }
                // Both the flag and a non-None member type are needed. getDirectLevelUnits picks
                // the units at the configured LevelIndex relative to the identity.
                if (exer.RelatedColleague.HasFlag(Colleague.DirectLevelRelative) && exer.DirectLevelMember.Member != UnitMemberType.None)
                {
                    var relatedUnits = Users.getDirectLevelUnits(relatedUser, exer.DirectLevelMember.LevelIndex);
                    if (exer.DirectLevelMember.Member.HasFlag(UnitMemberType.Directly))
                    {
                        AddUserInUnits(relatedUnits, result);
                    }
                    if (exer.DirectLevelMember.Member.HasFlag(UnitMemberType.Rector))
                    {
                        foreach (int unitID in relatedUnits)
                        {
                            AddUserInUnit(unitID, result, false);
                            if (subRerDirectly)
                            {
                                AddUserInUnits(Users.getSubUnits(unitID).Keys, result);
                            }
                        }
                    }
                    if (exer.DirectLevelMember.Member.HasFlag(UnitMemberType.Indirectly))
                    {
                        foreach (int unitID in relatedUnits)
                        {
                            if (subRerDirectly)
                            {
                                var subUnits = Users.getSubUnits(unitID);
                                foreach (int c in Users.getUnderlingUnits(unitID))
                                {
                                    // Mirrors the Indirectly case in getExerUsers: direct
                                    // sub-units exclude rectors when the setting is on.
                                    AddUserInUnit(c, result, subUnits.ContainsKey(c) == false);
                                }
                            }
                            else
                            {
                                foreach (int c in Users.getUnderlingUnits(unitID))
                                {
                                    AddUserInUnit(c, result, true);
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// With containsRectors true, the rows match the unit directly or list it in RectedUnits.
        /// With false, only non-rector rows whose UnitID equals the unit are returned.
        /// </summary>
        static void AddUserInUnit(int unitID, Dictionary<string, int> list, bool containsRectors)
        {
            DataRow[] rows;
            if (containsRectors)
            {
                // The pipes around the ID keep partial matches out, for example "%|5|%" matches
                // "|3|5|" but not "|15|".
                rows = _Roles.Select("UnitID = " + unitID + " or RectedUnits like '%|" + unitID + "|%'");
            }
            else
            {
                rows = _Roles.Select("IsRector = false and UnitID = " + unitID);
            }
            foreach (DataRow row in rows)
            {
                list[(string)row["UserName"]] = (int)row["ID"];
            }
        }

        static void AddMgrInUnit(int unitID, Dictionary<string, int> list)
        {
            // Matches rectors of the unit plus any row whose RectedUnits list names the unit.
            DataRow[] rows = _Roles.Select("(UnitID = " + unitID + " and IsRector = true) or RectedUnits like '%|" + unitID + "|%'");
            foreach (DataRow row in rows)
            {
                list[(string)row["UserName"]] = (int)row["ID"];
            }
        }

        /// <summary>
        /// Applies the same filter as AddMgrInUnit to each unit in turn, so an empty collection
        /// adds nothing.
        /// </summary>
        static void AddUserInUnits(ICollection<int> unitIDs, Dictionary<string, int> list)
        {
            foreach (int unitID in unitIDs)
            {
                DataRow[] rows = _Roles.Select("(UnitID = " + unitID + " and IsRector = true) or RectedUnits like '%|" + unitID + "|%'");
                foreach (DataRow row in rows)
                {
                    list[(string)row["UserName"]] = (int)row["ID"];
                }
            }
        }
        #endregion
    }
}
