using System;

namespace velleno.Model
{
    /// <summary>
    /// 对流程实例的操作，可以组合成可操作性
    /// </summary>
    [Flags]
    public enum FlowOperate
    {
        None = 0,
        Read = 1,
        Edit = 2,
        Delete = 4,
        Layout = 8,
        Back = 16,
        /// <summary> 暂停 </summary>
        Pause = 32,
        /// <summary> 恢复 </summary>
        Resume = 64,
        /// <summary> 管理员结束流程 </summary>
        EndForAdmin = 128,
        /// <summary> 删除任务 </summary>
        DelTask = 256,
        /// <summary> 撤销 </summary>
        Cancel = 512,
        /// <summary> 提交 </summary>
        Submit = 1024,
        /// <summary> 归档 </summary>
        Archive = 2048,
    }
}
