/*
 * Holds one code check, which returns false for every code it is given.
 */
namespace velleno
{
    public static partial class Data
    {
        #region 授权
        /// <summary>
        /// 校验来电弹屏的授权码。授权码须以发行方的密钥校验，本系统不持有该密钥，故任何授权码都不能通过，
        /// 来电弹屏保持未授权。
        /// </summary>
        public static bool TryAuthHotline(string code)
        {
            return false;
        }
        #endregion
    }
}
