/*
 * Plain serializable row of the template folder table: an ID, a parent folder ID and a name, with
 * no behavior.
 */
using System;

namespace velleno.Model
{
    /// <summary>
    /// 模板文件夹（表 TempletFolders）
    /// </summary>
    [Serializable]
    public class TempletFolder
    {
        public int ID { get; set; }
        public int ParentID { get; set; }
        public string Name { get; set; }
    }
}
