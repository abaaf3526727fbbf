namespace velleno.Model
{
    public class Plan
    {
        public int ID { get; set; }

        /// <summary>
        /// 流程ID，添加或执行流程时返回的ID
        /// </summary>
        public int FlowID { get; set; }

        /// <summary>
        /// 流程表单ID、表单名称和简称
        /// </summary>
        public ObjIndex FlowForm { get; set; }

        /// <summary>
        /// 流程标题
        /// </summary>
        public string Subject { get; set; }

        /// <summary>
        /// 申请者
        /// </summary>
        public string Builder { get; set; }

        /// <summary>
        /// 启动周期
        /// </summary>
        public LoopPeriod Period { get; set; }

        /// <summary>
        /// 最大执行次数
        /// </summary>
        public int MaxTimes { get; set; }

        /// <summary>
        /// 目前已经执行次数
        /// </summary>
        public int Times { get; set; }

        /// <summary>
        /// MaxTimes starts at int.MaxValue, so a new plan has no practical limit on runs until one
        /// is set.
        /// </summary>
        public Plan()
        {
            ID = 0;
            FlowID = 0;
            Subject = null;
            Builder = null;
            Period = default(LoopPeriod);
            // Times counts up from zero toward this ceiling.
            MaxTimes = int.MaxValue;
            Times = 0;
        }
    }
}
