namespace velleno.Model
{
    /// <summary>
    /// AI 回复内容的格式
    /// </summary>
    public enum ReplyFormat
    {
        text = 0,
        markdown = 1,
        html = 2,
    }
}
