/*
 * Serializable global workflow settings plus the WorkDaySetting and WorkDayAdjust types that
 * describe working days; the settings object supplies a WorkDaySetting on demand, so its getter
 * never returns null.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Runtime.Serialization;

namespace velleno.Model
{
    /// <summary>
    /// 工作流的全局设置
    /// </summary>
    [Serializable]
    public class WorkFlowVars
    {
        public WorkFlowVars()
        {
            // Workflow starts enabled with an empty UnitLevels; the Colleague settings keep their
            // default values.
            Enabled = true;
            UnitLevels = new StringCollection();
        }

        public bool Enabled { get; set; }

        /// <summary>
        /// 可以查看他人流程的同事
        /// </summary>
        public Colleague ViewableUsers { get; set; }

        /// <summary>
        /// 可以查看记录的同事
        /// </summary>
        public Colleague ViewPowerFlags { get; set; }

        /// <summary>
        /// 可以不选办理人而发给的同事
        /// </summary>
        public Colleague AllowEmptyUser { get; set; }

        /// <summary>
        /// 各级机构的名称，下标为机构的层级
        /// </summary>
        public StringCollection UnitLevels { get; set; }

        /// <summary>
        /// 下级机构的负责人视为直接下级
        /// </summary>
        public bool SubRectorDirectly { get; set; }

        /// <summary>
        /// OptionalField lets formatter-based deserialization accept data saved without this field,
        /// leaving it null for the getter to fill.
        /// </summary>
        [OptionalField]
        WorkDaySetting workDaySetting;

        /// <summary>
        /// 工作日设置（系统设置页）：周末是否上班，以及按日期调整的工作日和非工作日
        /// </summary>
        public WorkDaySetting WorkDaySetting
        {
            // Created on first read, so a null set through the setter is replaced next time by an
            // empty WorkDaySetting with WorkAtWeekend false and no adjustments.
            get { return workDaySetting ?? (workDaySetting = new WorkDaySetting()); }
            set { workDaySetting = value; }
        }
    }

    [Serializable]
    public class WorkDaySetting
    {
        public WorkDaySetting()
        {
            // AdjustItems starts empty and WorkAtWeekend defaults to false.
            AdjustItems = new List<WorkDayAdjust>();
        }

        public bool WorkAtWeekend { get; set; }

        public List<WorkDayAdjust> AdjustItems { get; set; }
    }

    /// <summary>
    /// 一段日期调整为工作日或非工作日（如节假日）
    /// </summary>
    [Serializable]
    public class WorkDayAdjust
    {
        public string Subject { get; set; }
        public DateTime StartDate { get; set; }
        public DateTime EndDate { get; set; }
        public bool IsWorkday { get; set; }
    }
}
