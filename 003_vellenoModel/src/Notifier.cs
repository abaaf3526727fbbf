/*
 * Holds one timed reminder for a task: who is notified, who is skipped, by which ways and when.
 * RemindWay reads and writes the same NotifyWay value under a second name, and RenderName trims
 * the name for storage.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 定时提醒（表 Notify）：到 NotifyTime 时通知任务 TaskID 的办理人 Exer，不通知 NotExer
    /// </summary>
    public class Notifier
    {
        public int TaskID { get; set; }

        public string Name { get; set; }

        public ICollection<int> Exer { get; set; }

        public ICollection<int> NotExer { get; set; }

        public NotifyWay NotifyWay { get; set; }

        public DateTime NotifyTime { get; set; }

        public NotifyWay RemindWay
        {
            get { return NotifyWay; }
            set { NotifyWay = value; }
        }

        /// <summary>
        /// 保存的名称，最长 255 个字符
        /// </summary>
        public string RenderName()
        {
            // A 300-character name returns its first 255 characters; a null name or one of up to
            // 255 characters comes back unchanged.
            return Name == null || Name.Length <= 255 ? Name : Name.Substring(0, 255);
        }
    }
}
