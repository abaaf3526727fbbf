namespace velleno.Model
{
    /// <summary>
    /// AI 应用的模型类型（决定调用的接口）
    /// </summary>
    public enum AiType
    {
        OpenAI = 0,
        Qwen = 1,
        Gemini = 2,
        Claude = 3,
        Ollama = 4,
        /// <summary> 百度 PaddleOCR </summary>
        PaddleOcr = 5,
        /// <summary> 百度 OCR </summary>
        Ocr = 6,
        火山方舟 = 7,
        AzureFileUri = 8,
    }
}
