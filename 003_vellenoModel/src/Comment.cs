using System;

namespace velleno.Model
{
    [Serializable]
    public struct CommentSetting
    {
        public bool Enabled;
        public bool AllowSelfAdmin;
        public bool AllowAuthorAdmin;
    }
    
    /// <summary>
    /// Each right is a separate flag and all are false by default.
    /// </summary>
    [Serializable]
    public struct CommentPower
    {
        public bool Read;
        public bool Write;
        public bool Admin;
    }
}
