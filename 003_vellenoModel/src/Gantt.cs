/*
 * Stores a Gantt chart's configuration as the names of its start, end and state fields. The empty
 * constructor leaves all three null.
 */
namespace velleno.Model
{
    /// <remarks>甘特图配置</remarks>
    [System.Serializable]
    public class Gantt
    {
        /// <summary>开始日期字段名</summary>
        public string StartField;
        /// <summary>结束时间字段名</summary>
        public string EndField;
        /// <summary>状态字段名</summary>
        public string StateField;

        public Gantt()
        {
        }
    }
}
