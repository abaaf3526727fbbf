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
        // 调用方使用的其他名称，与上面的成员同值
        Text = text, Markdown = markdown, Html = html,
    }
}
