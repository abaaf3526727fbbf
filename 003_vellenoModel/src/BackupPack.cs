/*
 * Serializable bundle of data backups with a hashed password, author and timestamp.
 */
using System;
using System.Collections.Generic;

namespace velleno.Model
{
    [Serializable]
    public struct BackupPack
    {
        public List<DataBackup> Backups;
        public string HashedPassword;
        public string BackupBy;
        public DateTime BackupTime;
    }
}
