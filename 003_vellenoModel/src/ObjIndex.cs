/*
 * Identifies a record by template ID and record ID as a value type; equality compares both parts,
 * and Idx exposes the record ID alone.
 */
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

        public static bool operator ==(ObjIndex x, ObjIndex y)
        {
            return x.TempletID == y.TempletID && x.RecordID == y.RecordID;
        }

        public static bool operator !=(ObjIndex x, ObjIndex y)
        {
            return !(x == y);
        }

        public override bool Equals(object obj)
        {
            // True only for a boxed ObjIndex with the same two IDs; null or any other type gives
            // false.
            return obj is ObjIndex && this == (ObjIndex)obj;
        }

        public override int GetHashCode()
        {
            // XORs the template ID with the record ID shifted left 8 bits, e.g. template 3 and
            // record 1 give 3 ^ 256 = 259; equal indexes always hash alike.
            return TempletID ^ (RecordID << 8);
        }

        public int Idx
        {
            get { return RecordID; }
        }
    }
}
