using System;

namespace velleno.Model
{
    /// <summary>
    /// 自动备份的设置
    /// </summary>
    [Serializable]
    public class AutoBackup
    {
        /// <summary>
        /// 备份文件的保存目录
        /// </summary>
        public string Path { get; set; }
    }
}
