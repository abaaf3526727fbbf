/*
 * Serializable scan settings: ScanSet names a field and an auto-save flag, and RowsScan names
 * scan, count, price and CoeffField fields plus an initial enabled flag.
 */
namespace velleno.Model
{
    [System.Serializable]
    public class ScanSet
    {
        public string ScanField { get; set; }
        public bool AutoSave { get; set; }
    }

    [System.Serializable]
    public class RowsScan
    {
        public string ScanField { get; set; }
        public string CountField { get; set; }
        public string PriceField { get; set; }
        public string CoeffField { get; set; }
        public bool InitEnabled { get; set; }
    }
}
