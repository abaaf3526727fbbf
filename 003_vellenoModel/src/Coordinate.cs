using System;

namespace velleno.Model
{
    /// <summary>
    /// 多人办理的协同规则：一人通过即通过、全部通过才通过，或至少 AtLeast 人（UsePercent 时为百分比）通过
    /// </summary>
    [Serializable]
    public struct Coordinate
    {
        public bool PassByOne;
        public bool PassByAll;
        public bool UsePercent;
        public int AtLeast;
    }
}
