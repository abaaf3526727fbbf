using System;

namespace velleno.Model
{
    /// <summary>
    /// Serializable, so renumbering would change the meaning of stored values.
    /// </summary>
    [Serializable]
    public enum OverViewFormat : int
    {
        Default = 0,
        Link = 1,
        DetailView = 2,
        Custom = 3,
        // 调用方使用的其他名称，与上面的成员同值
        Rich = Default, DescWithPhoto = Default,
        Html = DetailView, Phoyo = DetailView,
    }
}
