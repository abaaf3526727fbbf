/*
 * Groups record IDs under one template ID and turns them into ObjIndex values.
 */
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

        /// <summary>记录所属的模板（Tid 的另一名称）</summary>
        [System.Xml.Serialization.XmlIgnore, Newtonsoft.Json.JsonIgnore]
        public int TempletID { get => Tid; set => Tid = value; }

        public List<ObjIndex> ToIndexes()
        {
            // Pairs each ID with Tid in list order, e.g. Tid 5 with IDs [7, 9] gives (5,7) and
            // (5,9); if Ids is null the call fails with a NullReferenceException.
            return Ids.ConvertAll(id => new ObjIndex(Tid, id));
        }
    }
}
