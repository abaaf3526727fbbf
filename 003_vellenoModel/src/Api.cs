/*
 * Holds serializable API settings: off by default, with Secret filled from Util.RanCode(12) at
 * construction and Key, AllowDomains and AllowRoles left null.
 */
namespace velleno.Model
{
    [System.Serializable]
    public class Api
    {
        public bool Enabled { get; set; }
        public string Secret { get; set; }
        public string Key { get; set; }
        public string AllowDomains { get; set; }
        public string AllowRoles { get; set; }

        public Api()
        {
            Enabled = false;
            Secret = Util.RanCode(12);
            Key = null;
            AllowDomains = null;
            AllowRoles = null;
        }
    }
}
