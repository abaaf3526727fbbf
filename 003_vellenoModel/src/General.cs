using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 待办任务
    /// </summary>
    public struct TodoItem
    {
        /// <summary>
        /// TaskID, TempletID and FormID together locate one task, the same triple that TaskIndex
        /// holds.
        /// </summary>
        public int TaskID;
        public int TempletID;
        public int FormID;
        public bool IsExceed;
        public string Subject;
    }

    /// <summary>
    /// 待办任务列表
    /// </summary>
    public struct TodoList
    {
        public int Total;
        /// <summary>
        /// Total is a separate field, so it is not kept in step with List.Count by this struct.
        /// </summary>
        public List<TodoItem> List;
    }

    /// <summary>
    /// 未读消息
    /// </summary>
    public struct Unread
    {
        public int Total;
        public List<MsgIndex> List;
    }

    /// <summary>
    /// 订阅
    /// </summary>
    public struct Subscription
    {
        /// <summary> 啥时啥时读的 </summary>
        public string ReadAt;
        /// <summary>
        /// Nullable, so null means this part was not included in the subscription, which differs
        /// from a list with zero items.
        /// </summary>
        public TodoList? TodoList;
        public Unread? Unread;
        /// <summary>
        /// A reference type, so it defaults to null rather than an empty array.
        /// </summary>
        public string[] Online;
    }

    /// <summary>
    /// 模板编号和工作编号
    /// </summary>
    public struct TaskIndex
    {
        public int TaskID;
        public int TempletID;
        public int FormID;
    }

    /// <summary>
    /// Marked Serializable so the pack can be exported. Every type inside it, including Templet and
    /// Field, must also be serializable for that to succeed.
    /// </summary>
    [Serializable]
    public struct TempletPack
    {
        /// <summary>
        /// Templet is the key, so templets are matched by Templet's own equality. Adding a key that
        /// is already present throws.
        /// </summary>
        public Dictionary<Templet, List<Field>> Templets;
        public string HashedPassword;
        public string ExportBy;
        public DateTime ExportTime;
    }

    /// <summary>
    /// 工作流环节快照
    /// </summary>
    [Serializable]
    public struct Snapshot
    {
        /// <summary> 快照编号 </summary>
        public int ID;

        /// <summary> 拥有快照的环节ID </summary>
        public string NodeID;

        /// <summary> 拥有快照的环节名称 </summary>
        public string NodeName;

        /// <summary> 上次处理此快照的身份 </summary>
        public Identity LastProcessor;

        /// <summary> 快照放入时间 </summary>
        public DateTime Time;

        /// <summary> 任务开始的时间 </summary>
        public DateTime TaskStarted;
    }

    /// <summary>
    /// 环节状态
    /// </summary>
    public struct TaskStatus
    {
        /// <summary> 环节状态 </summary>
        public NodeState State;
        /// <summary> 是否为逾期完成 </summary>
        public bool IsExceed;
    }

    /// <summary>
    /// 节点事务。
    /// </summary>
    public struct UserExecStatus
    {
        public string UserName;
        public NodeState ExecStatus;
        public int Percent;
        /// <summary>
        /// Nullable, so null stands for no execution time recorded.
        /// </summary>
        public DateTime? ExecTime;
        /// <summary> 是否为传阅/抄送件 </summary>
        public bool IsCommTask;
        /// <summary> 是否为逾期件 </summary>
        public bool IsExceed;
        /// <summary> 意见 </summary>
        public string Opinion;
        public string NodeID;
    }

    /// <summary>
    /// Serializable so this pair can be stored with the other serialized model data.
    /// </summary>
    [Serializable]
    public struct UnitLevelMember
    {
        public int LevelIndex;
        public UnitMemberType Member;
    }

    [Serializable]
    public struct UserAttrs
    {
        public string Attr1;
        public string Attr2;
        public string Attr3;
    }

    /// <summary>
    /// 办件状态汇总
    /// </summary>
    public struct TaskDetail
    {
        /// <summary>
        /// 办件
        /// </summary>
        public Task Task;

        /// <summary>
        /// 相关的过程
        /// </summary>
        public List<FlowLog> ProcessLogs;

        /// <summary>
        /// 待办人。
        /// 权限是当前用户的显示所有待办人。
        /// 一般权限的显示该环节的执行情况。
        /// 任何流程参与人都会显示节点成员。
        /// 否则，为空列表。
        /// </summary>
        public List<string> TodoExers;
    }
}
