using System;

namespace velleno.Model
{
    /// <summary>
    /// 描述来源和统计方法
    /// </summary>
    [Serializable]
    public struct StatSource
    {
        /// <summary>
        /// 来源目标表达式
        /// </summary>
        public string Source;

        /// <summary>
        /// 该来源使用的统计方法
        /// </summary>
        public ComputeFunction Compute;

        /// <summary>
        /// A default StatSource has a null Source and the first ComputeFunction value, so only this
        /// constructor gives a meaningful pairing.
        /// </summary>
        public StatSource(string src, ComputeFunction fun)
        {
            Source = src;
            Compute = fun;
        }
    }
}
