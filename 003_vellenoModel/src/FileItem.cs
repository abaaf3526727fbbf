using System;

namespace velleno.Model
{
    /// <summary>
    /// 一个上传的文件：显示名称和保存的文件名
    /// </summary>
    [Serializable]
    public class FileItem
    {
        public FileItem()
        {
        }

        /// <summary>The stored file first, then its display name, as ui.ToFiles and KbKnowledge make one.</summary>
        public FileItem(string file, string name)
        {
            File = file;
            Name = name;
        }

        public string Name { get; set; }

        public string File { get; set; }

        [System.Xml.Serialization.XmlIgnore]
        public string FileName
        {
            get { return File; }
            set { File = value; }
        }
    }
}
