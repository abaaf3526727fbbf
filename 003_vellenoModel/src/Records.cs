using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 一个模板中的一组记录的ID
    /// </summary>
    [Serializable]
    public class Records
    {
        public Records()
        {
            Ids = new List<int>();
        }

        public Records(int tid, List<int> ids)
        {
            Tid = tid;
            Ids = ids;
        }

        public int Tid { get; set; }

        public List<int> Ids { get; set; }

        public List<ObjIndex> ToIndexes()
        {
            return Ids.ConvertAll(id => new ObjIndex(Tid, id));
        }
    }
}
