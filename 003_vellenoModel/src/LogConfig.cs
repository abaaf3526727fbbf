/*
 * Configures where operation logs go: whether to write them to a table, which table and template,
 * and which columns store user, operation type, target, content, time and IP.
 */
namespace velleno.Model
{
    /// <summary>日志配置</summary>
    [System.Serializable]
    public struct LogConfig
    {
        /// <summary>记录到表</summary>
        public bool UseTable { get; set; }

        /// <summary>模型表编号</summary>
        public string Table { get; set; }

        /// <summary>
        /// Has no description. As a struct property it defaults to 0, just as UseTable defaults to
        /// false and the strings to null.
        /// </summary>
        public int TempletId { get; set; }

        /// <summary>用户字段</summary>
        public string ColUser { get; set; }

        /// <summary>操作字段</summary>
        public string ColType { get; set; }

        /// <summary>目标字段</summary>
        public string ColTarget { get; set; }

        /// <summary>内容字段</summary>
        public string ColContent { get; set; }

        /// <summary>时间字段</summary>
        public string ColTime { get; set; }

        /// <summary>IP字段</summary>
        public string ColIP { get; set; }

    }
}
