namespace velleno.Model
{
    /// <summary>
    /// 调用 AI 的接口协议
    /// </summary>
    public enum AiApiProtocol
    {
        Unknown = 0,
        ChatCompletions = 1,
        /// <summary> Chat Completions，固定参数 </summary>
        Static = 2,
        Responses = 3,
        /// <summary> Responses，固定参数 </summary>
        ResponsesStatic = 4,
        Gemini = 5,
        Claude = 6,
        BaiduPaddleOcr = 7,
        Ocr = 8,
    }
}
