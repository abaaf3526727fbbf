using System;

namespace velleno.Model
{
    /// <summary>
    /// AI 应用的能力，可以组合
    /// </summary>
    [Flags]
    public enum AiAppCapability
    {
        None = 0,
        Chat = 1,
        Embedding = 2,
        MarkdownConvert = 4,
        // 调用方使用的其他名称，与上面的成员同值
        AiConversation = Chat,
    }
}
