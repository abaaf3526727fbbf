// Stand-in for SMO's Backup and Restore with their devices and relocated files: BACKUP DATABASE and RESTORE
// DATABASE / RESTORE FILELISTONLY sent to the server in T-SQL (disk devices only).
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace Microsoft.SqlServer.Management.Smo
{
    public enum DeviceType { LogicalDevice = 0, Tape = 1, File = 2, Pipe = 3, VirtualDevice = 4, Url = 5 }
    public enum BackupActionType { Database = 0, Files = 1, Log = 2 }
    public enum RestoreActionType { Database = 0, Files = 1, OnlinePage = 2, OnlineFiles = 3, Log = 4 }

    public class BackupDeviceItem
    {
        public BackupDeviceItem(string name, DeviceType deviceType) { Name = name; DeviceType = deviceType; }
        public string Name { get; set; }
        public DeviceType DeviceType { get; set; }
    }

    public class RelocateFile
    {
        public RelocateFile(string logicalFileName, string physicalFileName) { LogicalFileName = logicalFileName; PhysicalFileName = physicalFileName; }
        public string LogicalFileName { get; set; }
        public string PhysicalFileName { get; set; }
    }

    public abstract class BackupRestoreBase
    {
        public string Database { get; set; }
        public List<BackupDeviceItem> Devices { get; } = new List<BackupDeviceItem>();
        public bool ContinueAfterError { get; set; }

        /// <summary>The devices' part of the statement (TO / FROM DISK = @disk0, ...) and its parameters.</summary>
        protected string Disks(List<object> ps)
        {
            var parts = new List<string>();
            foreach (var d in Devices)
            {
                // Only a disk device is accepted here, and any other device type throws; SMO's
                // Backup and Restore also take tape, logical, URL and other device types.
                if (d.DeviceType != DeviceType.File) throw new System.NotSupportedException("Only disk devices are supported.");
                string p = "@disk" + parts.Count;
                parts.Add("DISK = " + p);
                ps.Add(p); ps.Add(d.Name);
            }
            return string.Join(", ", parts);
        }
    }

    public class Backup : BackupRestoreBase
    {
        public bool Incremental { get; set; }
        public BackupActionType Action { get; set; }

        public void SqlBackup(Server srv)
        {
            var ps = new List<object> { "@db", Database };
            // This stub always writes WITH INIT, so the set overwrites what the file held, and it
            // ignores ContinueAfterError; SMO appends unless Initialize is set, and adds
            // CONTINUE_AFTER_ERROR when asked.
            string sql = "BACKUP " + (Action == BackupActionType.Log ? "LOG" : "DATABASE") + " @db TO " + Disks(ps) + " WITH INIT" + (Incremental ? ", DIFFERENTIAL" : "");
            srv.ConnectionContext.Execute(sql, ps.ToArray());
        }
    }

    public class Restore : BackupRestoreBase
    {
        public RestoreActionType Action { get; set; }
        public bool NoRecovery { get; set; }
        public bool ReplaceDatabase { get; set; }
        public List<RelocateFile> RelocateFiles { get; } = new List<RelocateFile>();

        /// <summary>The files held in the backup: LogicalName, PhysicalName, Type (D data, L log)...</summary>
        public DataTable ReadFileList(Server srv)
        {
            var ps = new List<object>();
            string sql = "RESTORE FILELISTONLY FROM " + Disks(ps);
            return srv.ConnectionContext.Table(sql, ps.ToArray());
        }

        public void SqlRestore(Server srv)
        {
            var ps = new List<object> { "@db", Database };
            var with = new List<string> { NoRecovery ? "NORECOVERY" : "RECOVERY" };
            if (ReplaceDatabase) with.Add("REPLACE");
            if (ContinueAfterError) with.Add("CONTINUE_AFTER_ERROR");
            for (int i = 0; i < RelocateFiles.Count; i++)
            {
                with.Add("MOVE @logical" + i + " TO @physical" + i);
                ps.Add("@logical" + i); ps.Add(RelocateFiles[i].LogicalFileName);
                ps.Add("@physical" + i); ps.Add(RelocateFiles[i].PhysicalFileName);
            }
            string sql = "RESTORE " + (Action == RestoreActionType.Log ? "LOG" : "DATABASE") + " @db FROM " + Disks(ps) + " WITH " + string.Join(", ", with);
            srv.ConnectionContext.Execute(sql, ps.ToArray());
        }
    }
}
