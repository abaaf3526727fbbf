using System;

namespace velleno.Model
{
    /// <summary>
    /// 记录的索引：模板ID和记录ID
    /// </summary>
    [Serializable]
    public struct ObjIndex
    {
        public int TempletID;
        public int RecordID;

        public ObjIndex(int tid, int rid)
        {
            TempletID = tid;
            RecordID = rid;
        }

        public int Idx
        {
            get { return RecordID; }
        }
    }
}
