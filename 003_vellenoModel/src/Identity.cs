/*
 * A user's identity in one unit. ToString and the explicit string cast both give
 * "UserName|UnitID|IsRector", which leaves out ID, RealName and ManagedUnits.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 用户的一个身份：所在机构以及是否为该机构的负责人。文本形式为“用户名|机构ID|是否负责人”。
    /// </summary>
    [Serializable]
    public struct Identity
    {
        public int ID;
        public string UserName;
        public string RealName;
        public int UnitID;
        public bool IsRector;

        /// <summary>
        /// 分管的机构
        /// </summary>
        public List<int> ManagedUnits;

        public Identity(int id, string userName, string realName, int unitId, bool isRector, List<int> managedUnits)
        {
            ID = id;
            UserName = userName;
            RealName = realName;
            UnitID = unitId;
            IsRector = isRector;
            ManagedUnits = managedUnits;
        }

        public static explicit operator string(Identity identity)
        {
            return identity.ToString();
        }

        public override string ToString()
        {
            // A default Identity has a null UserName, which concatenates as empty and gives
            // "|0|False". UserName "u1", UnitID 12 and IsRector true give "u1|12|True".
            return UserName + "|" + UnitID + "|" + IsRector;
        }
    }
}
