/*
 * Pairs a read scope with its argument, which callers must cast to match Command.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 读取信息列表的命令：范围及其参数（栏目、标签、作者、年月或 InfoSearchSetting）
    /// </summary>
    [Serializable]
    public class InfoReadCommand
    {
        public InfoReadEnum Command { get; set; }

        public object Argument { get; set; }
    }
}
