/*
 * Writes folder trees into zip archives through a SharpZipLib ZipOutputStream and extracts them
 * with FastZip. The file overload puts the folder's contents at the archive root, while the stream
 * overload first adds a directory entry named after the folder. AddFolder and the stream overload
 * call each other to recurse, and a false result stops further adding and is passed back up.
 */
using System;
using System.IO;
using ICSharpCode.SharpZipLib.Zip;

namespace velleno.Utility
{
    /// <summary>
    /// Zip files of folders (over SharpZipLib).
    /// </summary>
    public static class ZipClass
    {
        /// <summary>
        /// 把文件夹压缩成 zip 文件（level 为 0-9 的压缩级别）；有文件无法读取时返回 false。
        /// </summary>
        public static bool ZipFileDictory(string folder, string zipFile, int level)
        {
            try
            {
                using (var zs = new ZipOutputStream(File.Create(zipFile)))
                {
                    zs.SetLevel(level);
                    // Finish still runs after a failed read, so the archive holds the entries
                    // written so far.
                    bool ok = AddFolder(folder, zs, "");
                    zs.Finish();
                    return ok;
                }
            }
            catch (IOException)
            {
                return false;
            }
        }

        /// <summary>
        /// 把文件夹（连同文件夹名）加到 zip 流中的 parentPath 下；有文件无法读取时返回 false。
        /// </summary>
        public static bool ZipFileDictory(string folder, ZipOutputStream zipStream, string parentPath)
        {
            // Trimming trailing separators lets GetFileName return the folder name, e.g.
            // parentPath "a/" with folder "C:\x\b\" gives "a/b/".
            string path = (parentPath ?? "") + Path.GetFileName(folder.TrimEnd('\\', '/')) + "/";
            // The trailing slash in the name is what marks this entry as a directory.
            var entry = new ZipEntry(path) { DateTime = Directory.GetLastWriteTime(folder) };
            zipStream.PutNextEntry(entry);
            zipStream.Flush();
            return AddFolder(folder, zipStream, path);
        }

        private static bool AddFolder(string folder, ZipOutputStream zs, string path)
        {
            try
            {
                foreach (string file in Directory.GetFiles(folder))
                    using (var fs = new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read))
                    {
                        // Size is taken from the open stream before its bytes are copied into the
                        // entry.
                        zs.PutNextEntry(new ZipEntry(path + Path.GetFileName(file)) { DateTime = File.GetLastWriteTime(file), Size = fs.Length });
                        fs.CopyTo(zs);
                    }
            }
            catch (IOException)
            {
                // An unreadable file skips the rest of this folder's files and all its subfolders.
                return false;
            }
            // Subfolders are handled after the files, and the first failing one stops the rest.
            foreach (string dir in Directory.GetDirectories(folder))
                if (!ZipFileDictory(dir, zs, path)) return false;
            return true;
        }

        /// <summary>
        /// 把 zip 文件解压到文件夹。
        /// </summary>
        public static void UnZip(string zipFile, string folder)
        {
            new FastZip().ExtractZip(zipFile, folder, null);
        }
    }
}
