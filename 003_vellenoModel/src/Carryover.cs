/*
 * Settings for one carryover of a templet's records into TargetTempletID. It holds which records
 * go (Condition), when the carryover runs (timer, after insert or modify, or as a button) and how
 * data maps (StatMap, DetailMap). The constructor fills StatMap, DetailMap and CarryMoment, so a
 * new object never has them null. SyncCarryover and Condition start null.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 结转：把满足条件的记录统计（StatMap）或逐条（DetailMap）写入另一模板
    /// </summary>
    [Serializable]
    public class Carryover
    {
        public Carryover()
        {
            StatMap = new StatMap();
            DetailMap = new DetailMap();
            CarryMoment = new CarryMoment();
        }

        public string ID { get; set; }

        public string Name { get; set; }

        /// <summary>
        /// 目标模板的ID
        /// </summary>
        public int TargetTempletID { get; set; }

        /// <summary>
        /// 同时结转的附属模板（表名）
        /// </summary>
        public List<string> SyncCarryover { get; set; }

        public bool Enabled { get; set; }

        public Filter Condition { get; set; }

        public CarryMoment CarryMoment { get; set; }

        public StatMap StatMap { get; set; }

        public DetailMap DetailMap { get; set; }

        /// <summary>
        /// 定时自动执行
        /// </summary>
        public bool AutoRun { get; set; }

        /// <summary>
        /// 新增记录后结转
        /// </summary>
        public bool FromInsert { get; set; }

        /// <summary>
        /// 修改记录后结转
        /// </summary>
        public bool FromModify { get; set; }

        /// <summary>
        /// 作为按钮：0 不作按钮，1 也作按钮，2 只作按钮（不自动结转）
        /// </summary>
        public int AsButton { get; set; }

        public DateTime LastRun { get; set; }

        /// <summary>
        /// 结转后删除源记录
        /// </summary>
        public bool DelSource { get; set; }

        /// <summary>
        /// 在一个模板的结转中标识本结转的键
        /// </summary>
        public string UniqueKey(int tid)
        {
            // The key joins the templet id and the name. For example, tid 12 with Name "月结" gives
            // "12|月结", and a null Name gives "12|".
            return tid + "|" + Name;
        }

        /// <summary>
        /// 作为按钮时的文字
        /// </summary>
        public string ButtonText { get; set; }
    }
}
