using velleno.Utility;
using Microsoft.Practices.EnterpriseLibrary.Data;
using MiniExcelLibs;
using velleno.Model;
using System;
using System.Collections.Generic;
using System.Web;

namespace velleno
{
    public static partial class BridgeHelpers
    {
        #region 公共流程部分：拿来就用，不用修改
        /// <summary>
        /// 获得模板对象
        /// </summary>
        /// <param name="tid"></param>
        /// <returns></returns>
        public static Templet getTempletObj(int tid)
        {
            return Templets.getTempletById(tid);
        } 
        #endregion
    }

    public class TaskAttrs
    {
        public FlowNode Node;//需要产生任务的节点
        public string ExecutorXML;//任务节点的执行者
        public string Exers;//任务节点的执行者（解析成用户名）
        public Dictionary<string, int> DictExers;//使用字典来保存用户，优化查找算法
        public DateTime EndTime;//任务结点的结束时间
        /// <summary>
        /// 生成代办任务指示器
        /// </summary>
        public bool Transfered { get; set; }
        /// <summary>
        /// 构造函数
        /// </summary>
        /// <param name="n"></param>
        /// <param name="executor"></param>
        /// <param name="exers"></param>
        /// <param name="dictUsers"></param>
        /// <param name="endTime"></param>
        public TaskAttrs(FlowNode n, string executor, string exers, Dictionary<string, int> dictUsers, DateTime endTime)
        {
            Node = n;
            ExecutorXML = executor;
            Exers = exers;
            // The caller's dictionary is kept by reference, not copied, so later changes to it
            // show through DictExers.
            DictExers = dictUsers;
            EndTime = endTime;
            // Every new instance starts with Transfered false; only code outside the constructor
            // can set it.
            Transfered = false;
        }
    }

    /// <summary>
    /// 自动填充字段任务
    /// </summary>
    public struct AutoFillTask
    {
        /// <summary>
        /// 接收结果的字段
        /// </summary>
        public List<int> Fields;
        /// <summary>
        /// 填充条件
        /// </summary>
        public Filter Filter;
    }

    /// <summary>
    /// 用于存储和关联关系数据锁定有关的属性
    /// </summary>
    struct RelLockCheck
    {
        /// <summary>
        /// 关联的主控主题名称
        /// </summary>
        public string ParentName;

        /// <summary>
        /// 存放中放主控数据Key的临时表名
        /// </summary>
        public string TempTable;

        /// <summary>
        /// 取出锁定数据的Key的SQL命令
        /// </summary>
        public System.Data.Common.DbCommand CmdGetLockedKey;

        /// <summary>
        /// 批量关联检查是否锁定的SQL命令
        /// </summary>
        public System.Data.Common.DbCommand CmdCheck;
    }


    /// <summary>
    /// 批量生成任务属性，以方便处理
    /// </summary>
    struct SubGenerTask
    {
        /// <summary>
        /// As a struct, a copy of this duplicates only references, so copies share one Templet,
        /// both commands and both dictionaries.
        /// </summary>
        public Templet Target;
        public System.Data.Common.DbCommand Command;
        public Dictionary<Field, int> DisRepeated;
        public System.Data.Common.DbCommand CmdAutoNumber;
        public Dictionary<Field, System.Data.Common.DbParameter> AutoNumberParam;
    }
}
