/*
 * Describes one configured AI service: endpoint, key, model, AI type, capability flags and the
 * results of a document-capability probe. Extra call parameters and other settings are kept as
 * text, and their getters turn JSON-looking text back into JSON tokens. After deserialization,
 * OnDeserialized fills defaults for data that lacks newer fields. It also drops the
 * MarkdownConvert flag when a completed probe found no usable document conversion.
 */
using System;
using System.Runtime.Serialization;

namespace velleno.Model;

[Serializable]
public class AiApp
{
    /// <summary>
    /// 应用程序ID
    /// </summary>
    public string ID { get; set; }
    /// <summary>
    /// 应用程序名称，这是必填字段
    /// </summary>
    public string Name { get; set; }
    /// <summary>
    /// 应用程序接口地址，这是必填字段
    /// </summary>
    public string Endpoint { get; set; }
    /// <summary>
    /// 应用程序API密钥，这是必填字段
    /// </summary>
    public string ApiKey { get;set; }
    /// <summary>
    /// 应用程序AI模型的ID，指定的模型应该是`应用程序的模型。这是必填字段
    /// </summary>
    public string Model { get; set; }
    /// <summary>
    /// 应用程序的AI类型
    /// </summary>
    public AiType ModelType { get; set; } = AiType.OpenAI;

    /// <summary>
    /// AI应用支持的能力，一个应用可以同时支持多种能力
    /// </summary>
    public AiAppCapability Capabilities { get; set; } = AiAppCapability.Chat;

    /// <summary>
    /// 应用文档能力探测结果
    /// </summary>
    [field: OptionalField(VersionAdded = 2)]
    public AiDocumentCapabilities DocumentCapabilities { get; set; } = new AiDocumentCapabilities();

    /// <summary>
    /// 调用接口时附加的参数（JSON 对象，或一个字符串）。以文本保存，所以设置可以二进制序列化。
    /// </summary>
    public object ApiType
    {
        // Blank text gives null. Text that parses as a JSON object or array gives a JToken. Any
        // other text comes back as the stored string.
        get { return ParseJson(apiType); }
        // A JToken or other object is kept as its ToString text, so reading it back re-parses that
        // text.
        set { apiType = value == null ? null : value is string ? (string)value : value.ToString(); }
    }

    private string apiType;

    /// <summary>
    /// 其他设置（JSON 对象）
    /// </summary>
    public object Other
    {
        // Unlike ApiType, blank text yields an empty JObject rather than null; non-JSON text still
        // comes back as a string.
        get { return ParseJson(other) ?? new Newtonsoft.Json.Linq.JObject(); }
        set { other = value == null ? null : value is string ? (string)value : value.ToString(); }
    }

    private string other;

    /// <summary>
    /// 采样温度，空时由模型决定
    /// </summary>
    public double? Temperature { get; set; }

    public string BaseUrl
    {
        get { return Endpoint; }
        set { Endpoint = value; }
    }

    /// <summary>
    /// Example: " {\"a\":1} " parses to a JObject, while "{bad" fails to parse and, like "abc", is
    /// returned unchanged and untrimmed.
    /// </summary>
    private static object ParseJson(string text)
    {
        if (string.IsNullOrWhiteSpace(text)) return null;
        string t = text.Trim();
        if (t.StartsWith("{") || t.StartsWith("["))
        {
            try { return Newtonsoft.Json.Linq.JToken.Parse(t); }
            catch (Newtonsoft.Json.JsonException) { }
        }
        return text;
    }

    public AiApp()
    {
        // Unlike the other constructor, this one does no validation; the required strings start
        // empty, not null.
        ID = "AI" + Util.RanCode(3);
        Name = string.Empty;
        Endpoint = string.Empty;
        ApiKey = string.Empty;
        this.Model = string.Empty;
        DocumentCapabilities = new AiDocumentCapabilities();
    }

    public AiApp(string name, AiType aiType, string endPoint, string apikey, string model)
    {
        // The checks run in order, so when several arguments are null or empty, only the first
        // missing one is reported.
        if (string.IsNullOrEmpty(name)) throw new ArgumentException("必须指定应用名称！");
        if (string.IsNullOrEmpty(endPoint)) throw new ArgumentException("必须指定接口地址！");
        if (string.IsNullOrEmpty(apikey)) throw new ArgumentException("必须指定API Key！");
        if (string.IsNullOrEmpty(model)) throw new ArgumentException("必须指定模型名称！");

        ModelType = aiType;
        ID = "AI" + Util.RanCode(3);
        Name = name;
        Endpoint = endPoint;
        ApiKey = apikey;
        this.Model = model;
        DocumentCapabilities = new AiDocumentCapabilities();
    }
    /// <summary>
    /// 检查应用是否支持某AI能力
    /// </summary>
    /// <param name="capability">要检查的AI能力</param>
    /// <returns>如果支持返回 true</returns>
    public bool HasCapability(AiAppCapability capability)
    {
        // All requested bits must be set: asking for Chat|MarkdownConvert is true only if both are
        // present, and asking for None is always true.
        return (Capabilities & capability) == capability;
    }

    [OnDeserialized]
    internal void OnDeserialized(StreamingContext context)
    {
        // Data without capability flags loads as None, which is turned into Chat.
        if (Capabilities == AiAppCapability.None) Capabilities = AiAppCapability.Chat;
        // A missing optional field deserializes as null, so it is replaced before Normalize is
        // called.
        if (DocumentCapabilities == null) DocumentCapabilities = new AiDocumentCapabilities();
        DocumentCapabilities.Normalize();

        // Only an app that has actually been probed (LastProbeAt no longer MinValue) loses the
        // flag; never-probed apps keep it.
        if (HasCapability(AiAppCapability.MarkdownConvert) &&
            DocumentCapabilities.LastProbeAt != DateTime.MinValue &&
            !DocumentCapabilities.HasUsableDocumentConversion())
        {
            Capabilities &= ~AiAppCapability.MarkdownConvert;
            // Removing the only flag would leave None, so Chat is restored.
            if (Capabilities == AiAppCapability.None) Capabilities = AiAppCapability.Chat;
        }
    }
}
