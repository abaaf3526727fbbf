/*
 * Holds one top-bar search request; unlike SearchProfile, it has no directory fields.
 */
using System;


using velleno.Model;

namespace velleno.web
{
    [Serializable]
    public struct TopbarSearch
    {
        public SearchTarget Target;
        public int TempletID;
        public string FieldName;
        public CondOperator CondOperator;
        public string KeyWord;
    }
}
