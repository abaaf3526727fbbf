/*
 * Records what a document-capability probe found for an AI app: the API protocol, a status for
 * PDF, image and DOCX input, the input mode used for each format, and the probe time and messages.
 * The query methods work out whether a file extension can be sent directly and whether Markdown
 * conversion is usable. A mode counts as direct when it shares a bit with a mask of six
 * file-carrying flags. Normalize also runs after deserialization. It resets undefined enum values,
 * clears the modes of formats that are not Supported, and picks a preferred mode that fits the
 * supported set.
 */
using System;
using System.IO;
using System.Runtime.Serialization;

namespace velleno.Model;

[Serializable]
public class AiDocumentCapabilities
{
    public AiApiProtocol ApiProtocol { get; set; } = AiApiProtocol.Unknown;

    public FileInputMode SupportedInputModes { get; set; } = FileInputMode.None;

    public FileInputMode PreferredInputMode { get; set; } = FileInputMode.None;

    public CapabilityStatus Pdf { get; set; } = CapabilityStatus.Unknown;

    public CapabilityStatus Image { get; set; } = CapabilityStatus.Unknown;

    public CapabilityStatus Docx { get; set; } = CapabilityStatus.Unknown;

    public CapabilityStatus PdfText { get; set; } = CapabilityStatus.Unknown;

    public CapabilityStatus ImageOcr { get; set; } = CapabilityStatus.Unknown;

    public CapabilityStatus MarkdownOutput { get; set; } = CapabilityStatus.Unknown;

    [field: OptionalField(VersionAdded = 3)]
    public FileInputMode PdfInputMode { get; set; } = FileInputMode.None;

    [field: OptionalField(VersionAdded = 3)]
    public FileInputMode ImageInputMode { get; set; } = FileInputMode.None;

    [field: OptionalField(VersionAdded = 3)]
    public FileInputMode DocxInputMode { get; set; } = FileInputMode.None;

    public DateTime LastProbeAt { get; set; } = DateTime.MinValue;

    public string ProbeSummary { get; set; } = string.Empty;

    public string ProbeError { get; set; } = string.Empty;

    /// <summary>
    /// 探测得出的建议输入方式
    /// </summary>
    public System.Collections.Generic.List<FileInputMode> RecommendedModes { get; set; }

    /// <summary>
    /// 可以把文档转换为 Markdown
    /// </summary>
    public bool SupportsDocumentToMarkdown { get; set; }

    /// <summary>
    /// 探测的结论
    /// </summary>
    public string ValidationMessage { get; set; }

    /// <summary>
    /// Alias that reads and writes PreferredInputMode.
    /// </summary>
    public FileInputMode DefaultInputMode
    {
        get { return PreferredInputMode; }
        set { PreferredInputMode = value; }
    }

    /// <summary>
    /// Markdown output must be Supported. After that, PDF or image need only a Supported status,
    /// but DOCX also needs a direct input mode.
    /// </summary>
    public bool HasUsableDocumentConversion()
    {
        if (MarkdownOutput != CapabilityStatus.Supported) return false;
        return Pdf == CapabilityStatus.Supported || Image == CapabilityStatus.Supported || HasDirectDocxConversion();
    }

    public bool HasDirectDocxConversion()
    {
        return Docx == CapabilityStatus.Supported && IsDirectFileInputMode(DocxInputMode);
    }

    public bool HasDirectFileInputMode()
    {
        return IsDirectFileInputMode(PreferredInputMode) ||
            IsDirectFileInputMode(PdfInputMode) ||
            IsDirectFileInputMode(ImageInputMode) ||
            IsDirectFileInputMode(DocxInputMode);
    }

    /// <summary>
    /// Returns false for None, and otherwise true only when the mode shares at least one bit with
    /// the direct mask.
    /// </summary>
    public static bool IsDirectFileInputMode(FileInputMode mode)
    {
        const FileInputMode directModes = FileInputMode.InlineBase64 |
            FileInputMode.FileId |
            FileInputMode.ExternalUrl |
            FileInputMode.ImageUrl |
            FileInputMode.MultipartUpload |
            FileInputMode.PdfPagesAsImages;
        return mode != FileInputMode.None && (mode & directModes) != FileInputMode.None;
    }

    /// <summary>
    /// The extension is lower-cased, so "Report.PDF" matches ".pdf"; a null or extensionless name
    /// gives None. A Supported format can still return None if its mode was cleared.
    /// </summary>
    public FileInputMode GetPreferredInputMode(string fileName)
    {
        string ext = Path.GetExtension(fileName ?? string.Empty).ToLowerInvariant();
        switch (ext)
        {
            case ".pdf":
                return Pdf == CapabilityStatus.Supported ? PdfInputMode : FileInputMode.None;
            case ".jpg":
            case ".jpeg":
            case ".png":
            case ".gif":
            case ".webp":
            case ".bmp":
            case ".tif":
            case ".tiff":
                return Image == CapabilityStatus.Supported ? ImageInputMode : FileInputMode.None;
            case ".docx":
                return Docx == CapabilityStatus.Supported ? DocxInputMode : FileInputMode.None;
            default:
                return FileInputMode.None;
        }
    }

    /// <summary>
    /// Stricter than the status fields alone: a format needs both a Supported status and a direct
    /// mode for its extension.
    /// </summary>
    public bool SupportsExtension(string fileName)
    {
        string ext = Path.GetExtension(fileName ?? string.Empty).ToLowerInvariant();
        switch (ext)
        {
            case ".pdf":
                return Pdf == CapabilityStatus.Supported && IsDirectFileInputMode(PdfInputMode);
            case ".jpg":
            case ".jpeg":
            case ".png":
            case ".gif":
            case ".webp":
            case ".bmp":
            case ".tif":
            case ".tiff":
                return Image == CapabilityStatus.Supported && IsDirectFileInputMode(ImageInputMode);
            case ".docx":
                return HasDirectDocxConversion();
            default:
                return false;
        }
    }

    public void Normalize()
    {
        if (!Enum.IsDefined(typeof(AiApiProtocol), ApiProtocol)) ApiProtocol = AiApiProtocol.Unknown;
        if (!Enum.IsDefined(typeof(CapabilityStatus), Pdf)) Pdf = CapabilityStatus.Unknown;
        if (!Enum.IsDefined(typeof(CapabilityStatus), Image)) Image = CapabilityStatus.Unknown;
        if (!Enum.IsDefined(typeof(CapabilityStatus), Docx)) Docx = CapabilityStatus.Unknown;
        if (!Enum.IsDefined(typeof(CapabilityStatus), PdfText)) PdfText = CapabilityStatus.Unknown;
        if (!Enum.IsDefined(typeof(CapabilityStatus), ImageOcr)) ImageOcr = CapabilityStatus.Unknown;
        if (!Enum.IsDefined(typeof(CapabilityStatus), MarkdownOutput)) MarkdownOutput = CapabilityStatus.Unknown;
        // Enum.IsDefined matches only named values, so a combination of flags without a name of
        // its own is also reset to None here.
        if (!Enum.IsDefined(typeof(FileInputMode), PdfInputMode)) PdfInputMode = FileInputMode.None;
        if (!Enum.IsDefined(typeof(FileInputMode), ImageInputMode)) ImageInputMode = FileInputMode.None;
        if (!Enum.IsDefined(typeof(FileInputMode), DocxInputMode)) DocxInputMode = FileInputMode.None;
        // These run in order: first a format that is not Supported loses its mode, and then any
        // remaining mode that is not direct is cleared.
        if (Pdf != CapabilityStatus.Supported) PdfInputMode = FileInputMode.None;
        if (Image != CapabilityStatus.Supported) ImageInputMode = FileInputMode.None;
        if (Docx != CapabilityStatus.Supported) DocxInputMode = FileInputMode.None;
        if (!IsDirectFileInputMode(PdfInputMode)) PdfInputMode = FileInputMode.None;
        if (!IsDirectFileInputMode(ImageInputMode)) ImageInputMode = FileInputMode.None;
        if (!IsDirectFileInputMode(DocxInputMode)) DocxInputMode = FileInputMode.None;
        // ExtractedText on its own is treated as no supported mode, which in turn clears
        // PreferredInputMode.
        if (SupportedInputModes == FileInputMode.ExtractedText) SupportedInputModes = FileInputMode.None;
        if (SupportedInputModes == FileInputMode.None) PreferredInputMode = FileInputMode.None;
        // A preferred mode outside SupportedInputModes falls back to InlineBase64, then FileId,
        // then None. For example, Supported = FileId with Preferred = InlineBase64 gives FileId.
        if (PreferredInputMode != FileInputMode.None && (SupportedInputModes & PreferredInputMode) != PreferredInputMode)
        {
            PreferredInputMode = SupportedInputModes.HasFlag(FileInputMode.InlineBase64) ? FileInputMode.InlineBase64 :
                SupportedInputModes.HasFlag(FileInputMode.FileId) ? FileInputMode.FileId : FileInputMode.None;
        }
        // If the preferred mode is still not direct, the first non-None per-format mode is taken,
        // in the order PDF, image, DOCX; when all three are None, the result is None.
        if (!IsDirectFileInputMode(PreferredInputMode))
        {
            PreferredInputMode = PdfInputMode != FileInputMode.None ? PdfInputMode :
                ImageInputMode != FileInputMode.None ? ImageInputMode : DocxInputMode;
        }
        if (ProbeSummary == null) ProbeSummary = string.Empty;
        if (ProbeError == null) ProbeError = string.Empty;
    }

    [OnDeserialized]
    internal void OnDeserialized(StreamingContext context)
    {
        // Applies the same rules to loaded data as callers get from calling Normalize directly.
        Normalize();
    }
}
