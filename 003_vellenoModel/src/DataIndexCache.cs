/*
 * Holds only the record indexes found by one data-read setting, plus the time they were cached.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    /// <summary>
    /// 按某种取数方式得到的记录索引及其缓存时间
    /// </summary>
    [Serializable]
    public class DataIndexCache
    {
        public getData_setting DataReader;
        public List<ObjIndex> ObjIndexes;
        public DateTime CacheTime;

        public DataIndexCache()
        {
        }

        /// <summary>
        /// The indexes argument may be left out, which leaves ObjIndexes null. CacheTime is stamped
        /// with the local time.
        /// </summary>
        public DataIndexCache(getData_setting reader, List<ObjIndex> indexes = null)
        {
            DataReader = reader;
            ObjIndexes = indexes;
            CacheTime = DateTime.Now;
        }
    }
}
