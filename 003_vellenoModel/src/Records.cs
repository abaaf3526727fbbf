using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 一组记录的ID
    /// </summary>
    public class Records
    {
        public Records()
        {
            Ids = new List<int>();
        }

        public List<int> Ids { get; set; }
    }
}
