using System;

namespace velleno.Model
{
    /// <summary>
    /// Serializable, so renumbering would change the meaning of stored values.
    /// </summary>
    [Serializable]
    public enum NodeType : int
    {
        Start = 0,
        Normal = 1,
        End = 2,
    }
}
