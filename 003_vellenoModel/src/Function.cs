/*
 * Values follow declaration order, from getdata = 1 up to searchhelp = 14, so inserting a member
 * renumbers every member after it; None and none are both 0.
 */
namespace velleno.Model
{
    /// <summary>
    /// AI 可以请求调用的函数，名称即函数名
    /// </summary>
    public enum Function
    {
        none = 0,
        getdata,
        getmetric,
        sendsms,
        sendsmsbydata,
        sendmail,
        sendmailbydata,
        sendnotify,
        addrecord,
        batchupdate,
        makechart,
        makereport,
        analyzechart,
        analyzereport,
        searchhelp,
        // 调用方使用的其他名称，与上面的成员同值
        None = none,
    }
}
