/*
 * Names relative periods from today back to last month, numbered zero to five, with Today as the
 * zero default.
 */
using velleno.Model;

namespace velleno.web
{
    /// <summary>
    /// 特殊时间+具体的时间.具体时间是1900-1-1 就表示什么时间也没有
    /// </summary>
    public enum LastTimeSpan
    {
        Today=0,
        Yesterday=1,
        ThisWeek=2,
        LastWeek=3,
        ThisMonth=4,
        LastMonth=5
    }

}
