using System;

namespace velleno.Model
{
    /// <summary>
    /// 把文件交给 AI 模型的方式，可以组合
    /// </summary>
    [Flags]
    public enum FileInputMode
    {
        None = 0,
        /// <summary> Base64 内嵌在请求中 </summary>
        InlineBase64 = 1,
        /// <summary> 先上传得到文件ID </summary>
        FileId = 2,
        /// <summary> multipart 上传 </summary>
        MultipartUpload = 4,
        /// <summary> data: URL </summary>
        DataUrl = 8,
        /// <summary> 图片 URL </summary>
        ImageUrl = 16,
        /// <summary> 外部可访问的 URL </summary>
        ExternalUrl = 32,
        /// <summary> PDF 逐页转为图片 </summary>
        PdfPagesAsImages = 64,
        /// <summary> 本地提取的文本 </summary>
        ExtractedText = 128,
        /// <summary> 接口原生支持 </summary>
        Native = 256,
    }
}
