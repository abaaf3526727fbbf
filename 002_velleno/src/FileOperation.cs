/*
 * Pairs an action name with a file's original and current names and a photo flag, stored as a
 * value type set through its constructor.
 */
using System;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace velleno
{
    internal struct FileOperation
    {
        public string Action;
        public string FileName;
        public string OriFileName;
        public bool IsPhoto;
        
        public FileOperation(string action, string oriFileName, string fileName, bool isPhoto)
        {
            OriFileName = oriFileName;
            IsPhoto = isPhoto;
            Action = action;
            FileName = fileName;
        }
    }
}
