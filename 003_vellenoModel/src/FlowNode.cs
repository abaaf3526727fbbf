using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Xml.Serialization;

namespace velleno.Model
{
    /// <summary>
    /// 流程定义中的一个步骤
    /// </summary>
    [Serializable]
    public class FlowNode
    {
        public FlowNode()
        {
            Power = new Power();
            Nexts = new List<Next>();
            // TaskType 和 TimeUnit 没有 0 值，XmlSerializer 不接受未定义的值
            TaskType = TaskType.Approve;
            TimeLimit = new TimeLimit { TimeUnit = TimeUnit.Day };
            Notify = new Notify { BeforeTimeUnit = TimeUnit.Day };
            // detail.aspx's task buttons, the step's log and its state read them; nothing sets them otherwise
            PassText = "通过";
            RejectText = "否决";
        }

        public string ID { get; set; }

        public int FlowID { get; set; }

        public string Name { get; set; }

        public NodeType Type { get; set; }

        public TaskType TaskType { get; set; }

        /// <summary>
        /// 办理人
        /// </summary>
        public Executor Executor { get; set; }

        public Notify Notify { get; set; }

        /// <summary>
        /// 后续步骤
        /// </summary>
        public List<Next> Nexts { get; set; }

        /// <summary>
        /// 有多个后续步骤时由办理人选择
        /// </summary>
        public bool ChoiceNextManually { get; set; }

        /// <summary>
        /// 本步骤对记录的权限
        /// </summary>
        public Power Power { get; set; }

        /// <summary>
        /// 多人办理时的协同规则
        /// </summary>
        public Coordinate Coordinate { get; set; }

        public TimeLimit TimeLimit { get; set; }

        /// <summary>
        /// 结束步骤要等待完成的步骤
        /// </summary>
        public StringCollection WaitNodes { get; set; }

        public AutoProcess AutoProcess { get; set; }

        public List<TransferLog> TransferLogs { get; set; }

        /// <summary>
        /// 没有办理人时自动跳过
        /// </summary>
        public bool AutoSkip { get; set; }

        /// <summary>
        /// 上级已办理过时跳过
        /// </summary>
        public bool SkipOnHigher { get; set; }

        /// <summary>
        /// 驳回即否决整个流程
        /// </summary>
        public bool RejectToVeto { get; set; }

        /// <summary>
        /// 通过时的处理结果文字
        /// </summary>
        public string PassText { get; set; }

        public string RejectText { get; set; }

        /// <summary>
        /// 可以同时选择多个后续步骤
        /// </summary>
        public bool AllowMultiChoiceNext { get; set; }

        /// <summary>
        /// 驳回即退回到上一步
        /// </summary>
        public bool RejectToReturn { get; set; }

        /// <summary>
        /// 办理说明
        /// </summary>
        public string Remarks { get; set; }

        /// <summary>
        /// 办理时显示办理说明
        /// </summary>
        public bool ShowRemarksOnProcess { get; set; }

        /// <summary>
        /// 必须填写意见
        /// </summary>
        public bool OpinionRequired { get; set; }

        [XmlIgnore]
        public List<FieldMap> OnProcessed
        {
            get { return FieldMaps; }
            set { FieldMaps = value; }
        }

        /// <summary>
        /// 办理时写入记录字段的值
        /// </summary>
        public List<FieldMap> FieldMaps { get; set; }

        [XmlIgnore]
        public string NodeId
        {
            get { return ID; }
            set { ID = value; }
        }

        [XmlIgnore]
        public TaskType NodeType
        {
            get { return TaskType; }
            set { TaskType = value; }
        }
    }
}
