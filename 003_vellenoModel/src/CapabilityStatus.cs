/*
 * Result of a capability probe; Unknown is 0, the default value.
 */
namespace velleno.Model
{
    /// <summary>
    /// 探测到的能力状态
    /// </summary>
    public enum CapabilityStatus
    {
        Unknown = 0,
        Supported = 1,
        Unsupported = 2,
    }
}
