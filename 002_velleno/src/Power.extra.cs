namespace velleno
{
    // Members the site's pages (004 aichat) call on Power.
    public static partial class Power
    {
        /// <summary>
        /// 当前用户可否下载文件：正数 tid 为该模板的文件，看模板的下载权限；0 为目录中的文件、-1 为附件，看角色的下载权限；
        /// 其他负数不限。
        /// </summary>
        public static bool Downloadable(int tid)
        {
            if (tid > 0) return getTempletPower(tid).Download;
            RolePower p = getRolePower();
            if (tid == 0) return p.DownloadPower.DirFiles;
            if (tid == -1) return p.DownloadPower.Attach;
            return true;
        }
    }
}
