using System;

namespace velleno.Model
{
    /// <summary>
    /// 概览视图的设置
    /// </summary>
    [Serializable]
    public class OverViewSetting
    {
    }
}
