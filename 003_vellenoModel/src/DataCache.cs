/*
 * Holds the records read by one data-read setting, together with the time they were cached.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 按某种取数方式读出的记录及其缓存时间
    /// </summary>
    [Serializable]
    public class DataCache
    {
        public DataCache()
        {
        }

        public DataCache(getData_setting reader, List<ObjItem> items)
        {
            DataReader = reader;
            ObjItems = items;
            // The cache time comes from the local clock at construction. The parameterless
            // constructor leaves it at DateTime.MinValue.
            CacheTime = DateTime.Now;
        }

        public getData_setting DataReader { get; set; }
        public List<ObjItem> ObjItems { get; set; }
        public DateTime CacheTime { get; set; }
    }
}
