using System;

namespace velleno.Model
{
    /// <summary>
    /// Flags: combine values, so Report and Detail together make 5.
    /// </summary>
    [Serializable]
    [Flags]
    public enum Incident : int
    {
        None = 0,
        Report = 1,
        Chart = 2,
        Detail = 4,
        // 调用方使用的其他名称，与上面的成员同值
        Map = Chart, 附带图表发送 = Chart,
        Data = None,
        附带报表发送 = Report,
        附带明细发送 = Detail,
    }
}
