using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 商城的设置
    /// </summary>
    [Serializable]
    public class eShopSetting
    {
        public eShopSetting()
        {
            PayWays = new List<string>();
            SendWays = new List<string>();
        }

        public List<string> PayWays { get; set; }

        public List<string> SendWays { get; set; }
    }
}
