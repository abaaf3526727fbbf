/*
 * Holds what is recorded about one named column: a length, a nullable flag, a date-time kind,
 * first and last values, and a set of data types each mapped to text.
 */
using System;
using System.Collections.Generic;
using velleno.Model;
using MiniExcelLibs;


namespace velleno
{
    internal class ColAttr
    {
        public string Name;
        public int Length;
        public bool Nullable;
        public DateTimeType TimeType;
        public Object FirstValue;
        public Object LastValue;
        public Dictionary<DataType,string> ExistTypes;
        public ColAttr(string colName)
        {
            Name = colName;
            Length = 0;
            Nullable = false;
            TimeType = 0;
            FirstValue = null;
            LastValue = null;
            // Created empty here so entries can be added without a null check.
            ExistTypes = new Dictionary<DataType,string>();
        }
    }
}
