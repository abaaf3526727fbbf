/*
 * Records one return from FromNode to ToNode: who returned it, when, with what comment, and which
 * task the return produced.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 退回的记录（表 BackRecords）
    /// </summary>
    [Serializable]
    public class BackRecord
    {
        public BackMode BackType { get; set; }
        public string FromNode { get; set; }
        public string ToNode { get; set; }
        public string UserName { get; set; }
        public string Comment { get; set; }
        public DateTime Time { get; set; }
        /// <summary> 退回后生成的任务 </summary>
        public int TargetTask { get; set; }
    }
}
