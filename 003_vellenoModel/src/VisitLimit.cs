/*
 * Serializable pair of Local and Admin visit limit flags.
 */
namespace velleno.Model
{
    [System.Serializable]
    public struct VisitLimit
    {
        public bool Local { get; set; }
        public bool Admin { get; set; }
    }
}
