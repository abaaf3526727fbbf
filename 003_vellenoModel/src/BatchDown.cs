/*
 * Bundles the parameters of a batch download: a table ID, the file items and a photo flag.
 */
namespace velleno.Model
{
    using Newtonsoft.Json.Linq;
    using System.Collections.Generic;

    /// <summary>批量下载参数</summary>
    public struct BatchDown
    {
        public int Tid;

        /// <summary>
        /// A default-constructed BatchDown has null Files. Only the constructor sets it.
        /// </summary>
        public List<FileItem> Files;

        public bool Photo;

        public BatchDown(int tid, List<FileItem> files, bool isPhoto)
        {
            Tid = tid;
            Files = files;
            Photo = isPhoto;
        }
    }
}
