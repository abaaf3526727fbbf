/*
 * Office and PDF document kinds, with UNKNOWN as the zero default.
 */
namespace velleno.Model
{
    public enum DocumentType : int
    {
        UNKNOWN = 0,
        XLSX = 1,
        DOCX = 2,
        PDF = 3,
    }
}
