namespace velleno.Model
{
    /// <summary>
    /// Values are fixed so stored settings keep their meaning.
    /// </summary>
    public enum AppType : int
    {
        Weixin = 0,
        Feishu = 1,
        // 调用方使用的其他名称，与上面的成员同值
        Robot = Weixin,
    }
}
