namespace velleno.Model
{
    /// <summary>
    /// Values are fixed so stored message states keep their meaning.
    /// </summary>
    public enum MsgType : int
    {
        /// <summary>
        /// 未读信息
        /// </summary>
        Unread = 0,
        /// <summary>
        /// 已读信息
        /// </summary>
        Read = 1,
        /// <summary>
        /// 已发送
        /// </summary>
        Sendbox = 2,
        /// <summary>
        /// 收信箱
        /// </summary>
        Received = 3,
        // 调用方使用的其他名称，与上面的成员同值
        AllMsg = Received,
    }

    /// <summary>
    /// Values are fixed so stored sort choices keep their meaning.
    /// </summary>
    public enum MsgsSortField : int
    {
        Sender = 0,
        SendTime = 1,
        Subject = 2,
        Files = 3,
    }
}
