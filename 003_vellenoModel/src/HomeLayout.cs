/*
 * A named home layout whose ZoneLayouts starts empty, so zones can be added without a null check.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 首页布局：各栏中按顺序排列的区块
    /// </summary>
    [Serializable]
    public class HomeLayout
    {
        public HomeLayout()
        {
            ZoneLayouts = new List<HomeZone>();
        }

        public string Name { get; set; }

        public List<HomeZone> ZoneLayouts { get; set; }
    }
}
