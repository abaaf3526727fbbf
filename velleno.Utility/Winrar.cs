/*
 * Builds argument strings for the command-line rar program and runs it as a hidden child process,
 * blocking until it exits. RarPath looks for Rar.exe or rar in each PATH directory and then in the
 * WinRAR folder under Program Files; Run falls back to the bare name "rar" when neither is found.
 * Both Rar overloads use the add command with -y, and Run turns an exit code above 1 into an
 * exception.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;

namespace velleno.Utility
{
    /// <summary>
    /// Rar archives through the command-line rar program (WinRAR's Rar.exe, or rar on the PATH).
    /// </summary>
    public static class Winrar
    {
        private static string RarPath()
        {
            // A missing PATH becomes one empty entry, which the length filter below skips.
            var dirs = (Environment.GetEnvironmentVariable("PATH") ?? "").Split(Path.PathSeparator).ToList();
            // The WinRAR folder is searched last, so a rar found on PATH wins.
            dirs.Add(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "WinRAR"));
            foreach (string dir in dirs.Where(d => d.Length > 0))
                foreach (string name in new[] { "Rar.exe", "rar" })
                    if (File.Exists(Path.Combine(dir, name))) return Path.Combine(dir, name);
            return null;
        }

        /// <summary>
        /// 本机是否装有 rar 程序。
        /// </summary>
        public static bool ExistsWinrar() => RarPath() != null;

        /// <summary>
        /// 把文件夹的内容压缩成 rar 文件，excludes 为要排除的通配路径（相对于文件夹）。
        /// </summary>
        public static void Rar(string folder, string rarFile, List<string> excludes = null)
        {
            var args = new StringBuilder("a -r -ep1 -y");
            if (excludes != null)
                foreach (string ex in excludes) args.Append(" \"-x*" + ex.Replace('\\', Path.DirectorySeparatorChar) + "\"");
            args.Append(" \"" + rarFile + "\" \"" + Path.Combine(folder, "*") + "\"");
            Run(args.ToString());
        }

        /// <summary>
        /// 把一组文件压缩成 rar 文件。
        /// </summary>
        public static void Rar(IEnumerable<string> files, string rarFile)
        {
            Run("a -ep -y \"" + rarFile + "\" " + string.Join(" ", files.Select(f => "\"" + f + "\"")));
        }

        private static void Run(string args)
        {
            using (Process p = Process.Start(new ProcessStartInfo(RarPath() ?? "rar", args) { UseShellExecute = false, CreateNoWindow = true }))
            {
                p.WaitForExit();
                // Exit codes 0 and 1 both count as success.
                if (p.ExitCode > 1) throw new Exception("rar 压缩失败（退出码 " + p.ExitCode + "）！");
            }
        }
    }
}
