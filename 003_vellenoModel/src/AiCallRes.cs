/*
 * Carries the outcome of one AI function call: which function ran, whether it succeeded, a
 * message, and an optional title and URL.
 */
namespace velleno.Model
{
    public class AiCallRes
    {
        /// <summary>响应函数</summary>
        public Function function { get; set; }

        /// <summary>执行结果</summary>
        public bool success { get; set; }

        /// <summary>返回消息</summary>
        public string msg { get; set; }

        public string title { get; set; }

        public string url { get; set; }
    }
}
