/*
 * Serializable entry of an upload control holding the original file name, the saved name and
 * whether the file is still temporary.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 上传控件中的一个文件：原文件名、保存的文件名，以及它是否还在临时目录中
    /// </summary>
    [Serializable]
    public class UploadedFileInfo
    {
        /// <summary>
        /// Leaves Temp false and both names null until they are set.
        /// </summary>
        public UploadedFileInfo()
        {
        }

        public UploadedFileInfo(bool temp, string oriName, string fullName)
        {
            Temp = temp;
            OriName = oriName;
            FullName = fullName;
        }

        /// <summary>
        /// 刚上传，还在 Temp 目录中
        /// </summary>
        public bool Temp { get; set; }

        public string OriName { get; set; }

        public string FullName { get; set; }
    }
}
