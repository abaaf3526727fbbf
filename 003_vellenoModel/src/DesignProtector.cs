/*
 * Serializable settings pairing an enabled flag and a hashed password with a list of protected
 * names.
 */
using System.Collections.Generic;

namespace velleno.Model
{
    [System.Serializable]
    public class DesignProtector
    {
        public bool Enabled { get; set; }
        public string HashedPassword { get; set; }
        public List<string> Protected { get; set; }
    }
}
