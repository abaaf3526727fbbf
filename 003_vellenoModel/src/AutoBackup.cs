using System;
using System.Xml.Serialization;

namespace velleno.Model
{
    /// <summary>
    /// 自动备份的设置：从 StartTime 起每个 LoopCycle 备份一次，保留最近 KeepLast 份
    /// </summary>
    [Serializable]
    public class AutoBackup
    {
        /// <summary>
        /// 新的设置每天备份一次
        /// </summary>
        public AutoBackup()
        {
            LoopCycle = new LoopCycle { Quantity = 1, TimeUnit = TimeSpanUnit.Day };
        }

        public bool Enabled { get; set; }

        /// <summary>
        /// 备份文件的保存目录
        /// </summary>
        public string Path { get; set; }

        public DateTime StartTime { get; set; }

        public LoopCycle LoopCycle { get; set; }

        /// <summary>
        /// 保留的备份份数，空时全部保留
        /// </summary>
        public int? KeepLast { get; set; }

        /// <summary>
        /// 只备份数据库，不备份上传的文件
        /// </summary>
        public bool DatabaseOnly { get; set; }

        /// <summary>
        /// 正在备份
        /// </summary>
        [XmlIgnore]
        public bool Backuping { get; set; }

        /// <summary>
        /// 本次备份开始的时间
        /// </summary>
        [XmlIgnore]
        public DateTime StartAt { get; set; }
    }
}
