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
            PayWays = new SerializableDictionary<string, string>();
            SendWays = new List<string>();
        }

        /// <summary>
        /// 支付方式及其说明
        /// </summary>
        public SerializableDictionary<string, string> PayWays { get; set; }

        public List<string> SendWays { get; set; }
    }
}
