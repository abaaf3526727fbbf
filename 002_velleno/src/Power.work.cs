namespace velleno
{
    // Members the site's pages (004 selectUser) call on Power.
    public static partial class Power
    {
        /// <summary>
        /// 能否查看系统信息（机构和用户）：已登录的用户，或系统管理员
        /// </summary>
        public static bool SysInfoReadable(bool authenticated, RolePower rp)
        {
            return authenticated || (rp != null && rp.SysAdmin);
        }
    }
}
