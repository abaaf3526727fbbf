/*
 * Describes a shared file: its display name, stored file name, extension, size, creator, creation
 * time and containing directory ID.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 共享文件（表 SharedFiles）。文件保存在 Files\数据库类型\FileName。
    /// </summary>
    [Serializable]
    public class SharedFile
    {
        public SharedFile()
        {
        }

        /// <summary>
        /// Sets only the two names; ID, extension, size, creator, time and directory keep their
        /// defaults for the caller to fill in.
        /// </summary>
        public SharedFile(string name, string fileName)
        {
            Name = name;
            FileName = fileName;
        }

        public int ID { get; set; }

        /// <summary>
        /// 显示名称
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// 保存的文件名
        /// </summary>
        public string FileName { get; set; }

        public string Extension { get; set; }

        /// <summary>
        /// An int, so the size can be at most 2,147,483,647.
        /// </summary>
        public int Size { get; set; }

        public string Creator { get; set; }

        public DateTime CreateTime { get; set; }

        /// <summary>
        /// 所在目录的ID
        /// </summary>
        public int Dir { get; set; }
    }
}
