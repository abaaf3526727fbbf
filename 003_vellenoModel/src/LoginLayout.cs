/*
 * Serializable login page settings: a theme plus side and bottom HTML.
 */
namespace velleno.Model
{
    [System.Serializable]
    public struct LoginLayout
    {
        public string Theme { get; set; }
        public string SideHtml { get; set; }
        public string BottomHtml { get; set; }
    }
}
