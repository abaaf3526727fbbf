namespace velleno.Model
{
    /// <summary>
    /// 文档转换为 Markdown 的方式
    /// </summary>
    public enum DocumentConversionStrategy
    {
        /// <summary> 先用本地 MarkItDown，失败时用 AI 模型 </summary>
        MarkItDownThenAiModel = 0,
        /// <summary> 只用本地 MarkItDown </summary>
        LocalMarkItDown = 1,
        /// <summary> 只用 AI 模型 </summary>
        AiModel = 2,
        /// <summary> 先用 AI 模型，失败时用本地 MarkItDown </summary>
        AiModelThenMarkItDown = 3,
    }
}
