/*
 * Reports whether a probed file input mode worked, with a message.
 */
namespace velleno.Model
{
    /// <summary>
    /// 探测某种输入方式是否可用的结果
    /// </summary>
    public class ModeProbeResult
    {
        public bool Success { get; set; }
        public FileInputMode Mode { get; set; }
        public string Message { get; set; }
    }
}
