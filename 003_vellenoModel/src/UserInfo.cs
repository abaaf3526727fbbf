/*
 * Serializable basic user data whose Identities property derives one Identity for the user's own
 * unit plus one rector identity for each other unit the user heads; Pluralistic counts them.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 用户的基本信息（表 UserExInfo）。负责人可以负责多个机构（RectedUnits），其他用户可以分管多个机构（ManagedUnits）。
    /// </summary>
    [Serializable]
    public class UserInfo
    {
        public UserInfo()
        {
        }

        /// <summary>
        /// Email, IsRector and both unit lists keep their defaults (null or false) and must be set
        /// separately.
        /// </summary>
        public UserInfo(int id, int unitId, string userName, string realName)
        {
            ID = id;
            UnitID = unitId;
            UserName = userName;
            RealName = realName;
        }

        public int ID { get; set; }

        public int UnitID { get; set; }

        public string UserName { get; set; }

        public string RealName { get; set; }

        public string Email { get; set; }

        public bool IsRector { get; set; }

        public List<int> RectedUnits { get; set; }

        public List<int> ManagedUnits { get; set; }

        /// <summary>
        /// 有多个身份（兼任）
        /// </summary>
        public bool Pluralistic
        {
            get { return Identities.Count > 1; }
        }

        /// <summary>
        /// 用户的各个身份，第一个是在所属机构中的身份；负责人在其负责的其他机构中另有一个负责人身份
        /// </summary>
        public List<Identity> Identities
        {
            get
            {
                // The list is rebuilt on each get, so Pluralistic and every caller receive a new
                // list and edits to it are not kept.
                var list = new List<Identity> { new Identity(ID, UserName, RealName, UnitID, IsRector, ManagedUnits) };
                // Example: ID 1, UnitID 10, IsRector true, RectedUnits [10, 12] gives two
                // identities, unit 10 from the first entry and a rector one for unit 12, so
                // Pluralistic is true; with IsRector false RectedUnits is ignored.
                if (IsRector && RectedUnits != null)
                {
                    foreach (int unit in RectedUnits)
                    {
                        // The own unit is skipped because the first identity already covers it
                        // with IsRector.
                        if (unit != UnitID)
                            list.Add(new Identity(ID, UserName, RealName, unit, true, ManagedUnits));
                    }
                }
                return list;
            }
        }
    }
}
