/*
 * Holds the global AI switches, the default app IDs used for embedding and Markdown conversion,
 * and the strategy for converting knowledge-base documents.
 */
using System;
using System.Runtime.Serialization;

namespace velleno.Model;

[Serializable]
public class AiOptions
{
    [OnDeserialized]
    internal void OnDeserialized(StreamingContext context)
    {
        // A stored value that matches no named member of DocumentConversionStrategy falls back to
        // MarkItDownThenAiModel.
        if (!Enum.IsDefined(typeof(DocumentConversionStrategy), KnowledgeDocumentConversionStrategy))
        {
            KnowledgeDocumentConversionStrategy = DocumentConversionStrategy.MarkItDownThenAiModel;
        }
    }

    /// <summary>
    /// 打开AI填表助手
    /// </summary>
    public bool AiDesign { get; set; } = true;

    /// <summary>
    /// 打开AI排版助手
    /// </summary>
    public bool AiLayout { get; set; } = true;

    /// <summary>
    /// 打开小蜜
    /// </summary>
    public bool ArtHelper { get; set; } = true; 

    /// <summary>
    /// 允许全局聊天界面使用AI
    /// </summary>
    public bool AiChat { get; set; } = true;  

    /// <summary>
    /// 启用内置知识库。总开关，关闭后不启动任何知识库相关功能 
    /// </summary>
    public bool KnowledgeBase { get; set; } = false;   

    /// <summary>
    /// 知识库检索使用的默认嵌入模型应用的ID。添加文档向量索引及根据向量索引进行检索都要用到嵌入，
    /// 因此构成硬性的依赖关系，只有配置好嵌入应用并在这里指定其ID后才应启用知识库功能。
    /// </summary>
    public string DefaultEmbeddingApp { get; set; } = string.Empty;

    /// <summary>
    /// 知识库文档转MarkDown时使用的默认应用ID，对话式AI应用模型会用到此属性
    /// </summary>
    public string DefaultMarkdownConvertApp { get; set; } = string.Empty;

    /// <summary>
    /// OptionalField lets data without this field load. The initializer does not run during
    /// deserialization, so only the check in OnDeserialized replaces an unnamed value.
    /// </summary>
    [field: OptionalField(VersionAdded = 2)]
    public DocumentConversionStrategy KnowledgeDocumentConversionStrategy { get; set; }
        = DocumentConversionStrategy.MarkItDownThenAiModel;
}
