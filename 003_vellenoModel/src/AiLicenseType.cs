namespace velleno.Model
{
    /// <summary>
    /// AI 功能的授权
    /// </summary>
    public enum AiLicenseType
    {
        未申请ai功能 = 0,
        试用 = 1,
        未授权 = 2,
    }
}
