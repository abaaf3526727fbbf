/*
 * Result of detecting how a document is read: a success flag, the mode found and the error text.
 */
namespace velleno.Model
{
    /// <summary>
    /// 探测文档输入方式的结果
    /// </summary>
    public class DocumentModeResult
    {
        public bool Success { get; set; }
        public FileInputMode Mode { get; set; }
        public string Error { get; set; }
    }
}
