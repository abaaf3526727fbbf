using System;

namespace velleno.Model
{
    /// <summary>
    /// 用户的消息列表设置
    /// </summary>
    [Serializable]
    public class MsgsView
    {
        public MsgsView()
        {
            PageSize = 15;
        }

        public int PageSize { get; set; }
    }
}
