/*
 * Describes a document template by its file name and display name, and derives the template's
 * DocumentType from the file's extension.
 */
using System;
using System.IO;

namespace velleno.Model
{
    /// <summary>
    /// 表示一个公文模板
    /// </summary>
    [Serializable]
    public class DocTemplate
    {
        public string FileName {
            get;
            set;
        }

        public string Name {
            get;
            set;
        }

        public DocTemplate()
        {
            FileName = null;
            Name = null;
        }

        public DocTemplate(string fileName, string name)
        {
            FileName = fileName;
            Name = name;
        }

        public DocumentType Type {
            get {
                if (string.IsNullOrEmpty(FileName)) {
                    return DocumentType.UNKNOWN;
                }
                DocumentType dt;
                // The extension loses its leading dot and is matched case-insensitively against
                // DocumentType's names, so "a.DOCX" matches a member named docx if one exists;
                // anything unmatched returns UNKNOWN.
                if (Enum.TryParse(Path.GetExtension(FileName).TrimStart('.'), true, out dt)) {
                    return dt;
                }
                return DocumentType.UNKNOWN;
            }
        }
    }
}
