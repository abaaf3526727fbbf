/*
 * Serializable struct of a user's extended profile: contact fields, unit and rector flags, managed
 * and rected unit lists, and a UserMore value.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 用户的扩展资料（表 UserExInfo）
    /// </summary>
    [Serializable]
    public struct UserExtInfo
    {
        /// <summary>
        /// Copying the struct duplicates the strings and flags but shares the two List instances;
        /// default(UserExtInfo) has null strings and lists and UnitID 0.
        /// </summary>
        public string UserName { get; set; }
        public string RealName { get; set; }
        public bool Sex { get; set; }
        public string Address { get; set; }
        public string Phone { get; set; }
        public string Zip { get; set; }
        public int UnitID { get; set; }
        public bool IsRector { get; set; }
        public List<int> ManagedUnits { get; set; }
        public List<int> RectedUnits { get; set; }
        public UserMore UserMore { get; set; }
    }
}
