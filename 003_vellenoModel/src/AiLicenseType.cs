namespace velleno.Model
{
    /// <summary>
    /// AI 功能的授权：未授权的 AI 按试用次数（TryTimes）使用
    /// </summary>
    public enum AiLicenseType
    {
        试用 = 0,
    }
}
