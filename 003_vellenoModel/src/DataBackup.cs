/*
 * Carries the backup of one templet: the templet, its fields, its data table, and the uploaded
 * files that records reference, each with its size. The three-argument constructor leaves
 * DataTable null, so it must be filled separately.
 */
using System;
using System.Collections.Generic;
using System.Data;

namespace velleno.Model
{
    /// <summary>
    /// 模板数据的备份：模板、字段、数据表和附件文件
    /// </summary>
    [Serializable]
    public class DataBackup
    {
        public DataBackup()
        {
        }

        public DataBackup(Templet templet, List<Field> fields, List<KeyValuePair<string, long>> dataFiles)
        {
            Templet = templet;
            Fields = fields;
            DataFiles = dataFiles;
        }

        public Templet Templet { get; set; }

        public List<Field> Fields { get; set; }

        public DataTable DataTable { get; set; }

        /// <summary>
        /// 记录中引用的上传文件：文件名和大小
        /// </summary>
        public List<KeyValuePair<string, long>> DataFiles { get; set; }
    }
}
