using System;
using Microsoft.Win32;

namespace VELLENO.Class
{
    /// <summary>
    /// Reads and writes the values of the program under HKEY_CURRENT_USER\SOFTWARE\CIMS (the
    /// licence keys "CIMS" and "CIMS2"). Mono keeps this registry in files under ~/.mono.
    /// </summary>
    class ModifyRegistry
    {
        private const string SubKey = "SOFTWARE\\CIMS";

        /// <summary>The value as text, or "" when it is absent or cannot be read.</summary>
        public string Read(string keyName)
        {
            try
            {
                using (RegistryKey key = Registry.CurrentUser.OpenSubKey(SubKey))
                {
                    if (key == null)
                        return "";
                    object value = key.GetValue(keyName);
                    return value == null ? "" : value.ToString();
                }
            }
            catch (Exception)
            {
                return "";
            }
        }

        /// <summary>Stores the value; false when the registry refuses it.</summary>
        public bool Write(string keyName, object value)
        {
            try
            {
                using (RegistryKey key = Registry.CurrentUser.CreateSubKey(SubKey))
                {
                    key.SetValue(keyName, value);
                }
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
