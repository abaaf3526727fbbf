/*
 * Computes workflow status values: how much of a time window has elapsed at a given moment,
 * whether a node state counts as finished, and whether the WorkFlow table holds a row. The three
 * methods share no state.
 */
using System;
using System.Data;
using velleno.Model;
using System.Data.Common;
using System.Diagnostics.Eventing.Reader;
using System.Linq;

namespace velleno
{
    public static partial class wf
    {
        /// <summary>
        /// 计算工作流时间
        /// </summary>
        /// <param name="dtStart">工作流启动时间</param>
        /// <param name="dtEnd">工作流结束时间</param>
        /// <param name="dtUsedto">已经使用时间</param>
        /// <returns></returns>
        public static int getTimeUsed(DateTime dtStart, DateTime dtEnd, DateTime dtUsedto)
        {
            // Reversed bounds are swapped so either argument order gives the same window.
            if (dtEnd < dtStart)
            {
                var tmp = dtStart;
                dtStart = dtEnd;
                dtEnd = tmp;
            }
            
            // A moment before the window opens counts as zero usage.
            if (dtUsedto < dtStart)
            {
                return 0;
            }

            TimeSpan Tworkflow = dtEnd.Subtract(dtStart);
            TimeSpan Tused = dtUsedto.Subtract(dtStart);
            // A span of zero length is fully used from its only moment on.
            if (Tworkflow.Ticks == 0)
            {
                return 100;
            }
            // Truncates toward zero with no upper cap: a 10-second window checked at 5 seconds
            // gives 50, and at 15 seconds gives 150.
            return (int)(Tused.TotalSeconds / Tworkflow.TotalSeconds * 100);

        }
        /// <summary>
        /// 判断工作流是否已经完成。
        /// </summary>
        /// <param name="nodeState"></param>
        /// <returns></returns>
        public static bool IsCompleted(NodeState nodeState)
        {
            // Rejected, Passed and Completed all count as finished.
            return (nodeState == NodeState.Rejected || nodeState == NodeState.Passed || nodeState == NodeState.Completed);
        }

        /// <summary>
        /// 判断是否有工作流配置
        /// </summary>
        /// <returns></returns>
        public static bool hasWorkFlow()
        {
            // Returns the constant 1 when the table has any row, so no column data is read.
            string sql = "select top 1 1 from WorkFlow";
            return (Util.NotNull(Sys.db.ExecuteScalar(CommandType.Text, sql)));
        }
    }
}
