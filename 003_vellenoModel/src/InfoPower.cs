/*
 * Notice permissions. ReadLevel starts at -1 rather than 0, and every Allow flag starts false.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 公告信息的权限
    /// </summary>
    [Serializable]
    public class InfoPower
    {
        public bool AllowRead;
        public int ReadLevel;
        public bool AllowComment;
        public bool AllowAdmin;
        public bool AllowPublish;

        public InfoPower()
        {
            ReadLevel = -1;
        }
    }
}
